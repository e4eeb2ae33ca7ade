using System.Collections;

namespace CallaNia.SecSystem.SecInterfaces
{
	public interface IDrarimexSecActivationMgr
	{
		/// <summary>The locking data of this machine, as SLockData.</summary>
		IList GetLockData();
		/// <summary>Deactivates the licence and returns the deactivation code.</summary>
		string Deactivate(IDrarimexSecLicenseInfo licenseInfo);
	}
}
