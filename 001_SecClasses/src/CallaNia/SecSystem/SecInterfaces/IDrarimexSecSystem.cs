/*
 * Entry point of the security system; the wrapper calls Init with a culture id and server flag,
 * fetches a manager, then calls UnInit.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public interface IDrarimexSecSystem
	{
		void Init(int lcid, bool isServer);
		void UnInit();
		IDrarimexSecLicenseMgr GetLicenseManager();
		IDrarimexSecConfigMgr GetConfigManager();
		IDrarimexSecActivationMgr GetActivationManager();
		IDrarimexSecServiceController GetServiceController();
		IDrarimexSecServiceMgr GetServiceManager(string address, int port);
	}
}
