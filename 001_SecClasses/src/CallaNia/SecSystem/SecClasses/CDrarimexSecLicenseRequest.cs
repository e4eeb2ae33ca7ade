using System;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>
	/// Names the licences an operation is for: OemId and ProductType of -1 take any, an empty
	/// Address the local licences, otherwise the licence server at Address and Port.
	/// </summary>
	[Serializable]
	public class CDrarimexSecLicenseRequest
	{
		public int OemId { get; set; } = -1;
		public int ProductType { get; set; } = -1;
		public int ActivationId { get; set; } = -1;
		public string Address { get; set; } = "";
		public int Port { get; set; }
	}
}
