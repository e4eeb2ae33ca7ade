/*
 * Reads the lock devices and deactivates licences through the licensing engine. Both calls go
 * through CDrarimexSecLicenseMgr.Run, so engine failures come back as DrarimexSecException.
 */
using System.Collections;
using CallaNia.SecSystem.SecInterfaces;
using Drarimex.Engine;

namespace CallaNia.SecSystem.SecClasses
{
	public class CDrarimexSecActivationMgr : IDrarimexSecActivationMgr
	{
		public IList GetLockData()
		{
			ArrayList list = new ArrayList();
			CDrarimexSecLicenseMgr.Run("GetLockData", () =>
			{
				foreach (LockDevice device in LicensingEngine.GetLockDevices())
				{
					SLockData data = new SLockData();
					// The engine's device type is cast directly, so its numbers must match the
					// values of EDrarimexLockType.
					data.Type = (EDrarimexLockType)device.Type;
					data.Code = device.Code;
					list.Add(data);
				}
			});
			return list;
		}

		public string Deactivate(IDrarimexSecLicenseInfo licenseInfo)
		{
			// A null licence is refused before the engine is called.
			if (licenseInfo == null)
			{
				throw new DrarimexSecException("No licence was given.");
			}
			string code = null;
			// The engine's answer is captured by the closure. If the engine throws, Run rethrows
			// and nothing is returned.
			CDrarimexSecLicenseMgr.Run("Deactivate", () => code = LicensingEngine.Deactivate(licenseInfo.ActivationId));
			return code;
		}
	}
}
