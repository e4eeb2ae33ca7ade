/*
 * One configured licence server: name, address, port, inactive flag.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public struct SServerConfigData
	{
		public string Name;
		public string Address;
		public int Port;
		public bool Inactive;
	}
}
