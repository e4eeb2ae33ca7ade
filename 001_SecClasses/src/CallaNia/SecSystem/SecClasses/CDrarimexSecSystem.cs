/*
 * Init picks the client or the server config and builds the config manager, which loads the file
 * and sets up the logger. It then builds the licence manager and logs the start. Those two
 * managers are kept and rebuilt on demand after UnInit. The other managers are created new on
 * every call.
 */
using CallaNia.SecSystem.SecInterfaces;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>Creates and hands out the managers of the security system.</summary>
	public class CDrarimexSecSystem : IDrarimexSecSystem
	{
		/// <summary>
		/// Stays false until Init is called, so GetConfigManager before Init opens the client
		/// config.
		/// </summary>
		private bool m_IsServer;
		private CDrarimexSecConfigMgr m_ConfigMgr;
		private CDrarimexSecLicenseMgr m_LicenseMgr;

		public void Init(int lcid, bool isServer)
		{
			m_IsServer = isServer;
			m_ConfigMgr = new CDrarimexSecConfigMgr(CDrarimexSecUtils.GetConfigFilePath(isServer), isServer);
			m_LicenseMgr = new CDrarimexSecLicenseMgr();
			// Logged after the config manager is built, so the message uses the configured file
			// and level. It is written only when the level allows eInfo.
			CDrarimexSecErrLogger.Log("Init", (isServer ? "Server" : "Client") + " security system started.", EDrarimexLogLevel.eInfo);
		}

		public void UnInit()
		{
			m_ConfigMgr = null;
			m_LicenseMgr = null;
		}

		public IDrarimexSecLicenseMgr GetLicenseManager()
		{
			return m_LicenseMgr ?? (m_LicenseMgr = new CDrarimexSecLicenseMgr());
		}

		public IDrarimexSecConfigMgr GetConfigManager()
		{
			// After UnInit, the config is read from the file again, using the server flag from the
			// last Init.
			return m_ConfigMgr ?? (m_ConfigMgr = new CDrarimexSecConfigMgr(CDrarimexSecUtils.GetConfigFilePath(m_IsServer), m_IsServer));
		}

		public IDrarimexSecActivationMgr GetActivationManager()
		{
			return new CDrarimexSecActivationMgr();
		}

		public IDrarimexSecServiceController GetServiceController()
		{
			return new CDrarimexSecServiceController();
		}

		public IDrarimexSecServiceMgr GetServiceManager(string address, int port)
		{
			return new CDrarimexSecServiceMgr(address, port);
		}
	}
}
