/*
 * Settings of the security system: log and licence folders, log level, server port and specific
 * address, default licence requests, the server list, timeout limits per product id and authorised
 * users per serial number. LogFilePath has no setter, unlike the folder paths. The lists are
 * untyped IList, so callers cast their items. Save is declared apart from the setters and the add
 * and remove methods.
 */
using System.Collections;

namespace CallaNia.SecSystem.SecInterfaces
{
	/// <summary>
	/// An abstract class rather than an interface, so that callers may import it.
	/// </summary>
	public abstract class IDrarimexSecConfigMgr
	{
		public abstract string LogDirPath { get; set; }
		public abstract string LicenseDirPath { get; set; }
		public abstract string LogFilePath { get; }
		public abstract EDrarimexLogLevel LogLevel { get; set; }
		public abstract int ServerPort { get; set; }
		public abstract string SpecificIpAddress { get; set; }
		public abstract IList DefaultLicenseRequests { get; set; }
		public abstract IList GetServersConfig();
		public abstract void AddServerConfig(SServerConfigData serverConfig);
		public abstract void RemoveServerConfig(SServerConfigData serverConfig);
		public abstract bool HasProductTimeoutLimit(int productId);
		public abstract int GetProductTimeoutLimitInMinutes(int productId);
		public abstract void AddProductTimeoutLimitInMinutes(int productId, int minutes);
		public abstract IList GetAuthorizedUsers(string serialNumber);
		public abstract void AddToAuthorizedList(string userName, string serialNumber);
		public abstract void RemoveFromAuthorizedList(string userName, string serialNumber);
		public abstract void Save();
	}
}
