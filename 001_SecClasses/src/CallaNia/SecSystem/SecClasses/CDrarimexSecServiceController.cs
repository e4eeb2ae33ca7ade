/*
 * Reports and changes the state of this machine's licence service through the engine. Start and
 * Stop go through Run. The two properties call the engine directly, so their failures are not
 * turned into DrarimexSecException.
 */
using CallaNia.SecSystem.SecInterfaces;
using Drarimex.Engine;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>Starts and stops this machine's licence service.</summary>
	public class CDrarimexSecServiceController : IDrarimexSecServiceController
	{
		public bool IsRunning
		{
			get { return LicensingEngine.ServiceRunning; }
		}

		public bool HasActiveBorrowedLicenses
		{
			get { return LicensingEngine.HasBorrowedLicenses(); }
		}

		public void Start()
		{
			CDrarimexSecLicenseMgr.Run("Start", LicensingEngine.StartService);
		}

		public void Stop()
		{
			CDrarimexSecLicenseMgr.Run("Stop", LicensingEngine.StopService);
		}
	}
}
