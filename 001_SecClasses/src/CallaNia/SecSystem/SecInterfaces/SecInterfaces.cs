/*
 * Fixed OEM and product id constants, nested in one static class.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public static class SecInterfaces
	{
		public enum eOEMId
		{
			CallaNia = 1
		}

		public enum ProductId
		{
			eBundle = 100
		}
	}
}
