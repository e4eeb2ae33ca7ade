/*
 * Starts and stops the local licence service and reports its state.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public interface IDrarimexSecServiceController
	{
		bool IsRunning { get; }
		bool HasActiveBorrowedLicenses { get; }
		void Start();
		void Stop();
	}
}
