/*
 * Pairs a licence's activation id with a name.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public struct SLicenseConfigData
	{
		public int ActivationId;
		public string Name;
	}
}
