/*
 * One lock of this machine: its lock type and code.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public struct SLockData
	{
		public EDrarimexLockType Type;
		public string Code;
	}
}
