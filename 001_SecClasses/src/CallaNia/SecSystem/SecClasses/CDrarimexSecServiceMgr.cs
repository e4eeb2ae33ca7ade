using System.Collections;
using CallaNia.SecSystem.SecInterfaces;
using Drarimex.Engine;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>Asks the licence server at an address about its service.</summary>
	public class CDrarimexSecServiceMgr : IDrarimexSecServiceMgr
	{
		private readonly string m_Address;
		private readonly int m_Port;

		internal CDrarimexSecServiceMgr(string address, int port)
		{
			m_Address = address;
			m_Port = port;
		}

		public int GetVersionId()
		{
			int version = 0;
			CDrarimexSecLicenseMgr.Run("GetVersionId", () => version = LicensingEngine.GetServerVersion(m_Address, m_Port));
			return version;
		}

		/// <summary>The licences of the server that the user may take.</summary>
		public IList GetAvailableLicenses(string userId)
		{
			CDrarimexSecLicenseRequest request = new CDrarimexSecLicenseRequest();
			request.Address = m_Address;
			request.Port = m_Port;
			return new CDrarimexSecLicenseMgr().GetLicenseInfoCollection(request);
		}
	}
}
