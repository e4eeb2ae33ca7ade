/*
 * Holds the constants that the managers share: file names, the XML element and attribute names and
 * their paths. It also has helpers for the client identity, the data folder, host address lookup
 * and number parsing. Paths are always joined with a backslash, whatever the platform.
 */
using System;
using System.Globalization;
using System.Net;
using System.Net.Sockets;

namespace CallaNia.SecSystem.SecClasses
{
	public static class CDrarimexSecUtils
	{
		public const string BSlash = "\\";
		/// <summary>
		/// A relative folder, joined onto the common application data folder by DataDir.
		/// </summary>
		public const string DefaultLogDir = "CallaNia\\SecSystem";
		public const string ClientConfigFileName = "SecClientConfig.xml";
		public const string ServerConfigFileName = "SecServerConfig.xml";
		public const string LogFileName = "SecSystem.log";
		/// <summary>
		/// Used for the localhost entry of a new server config, and when ServerPort is not set.
		/// </summary>
		public const int DefaultServerPort = 6200;

		/// <summary>
		/// The config elements are created in this namespace and queried with the cfg prefix.
		/// </summary>
		public const string ConfigSchemaNamespace = "urn:callania:secsystem:config";
		public const string XmlPrefix = "cfg";
		public const string XmlNodeName_Root = "SecConfig";
		public const string XmlNodeName_LogDir = "LogDir";
		public const string XmlNodeName_LicenseDir = "LicenseDir";
		public const string XmlNodeName_LogLevel = "LogLevel";
		public const string XmlNodeName_ServerPort = "ServerPort";
		public const string XmlNodeName_SpecificIpAddress = "SpecificIpAddress";
		public const string XmlNodeName_Servers = "Servers";
		public const string XmlNodeName_Server = "Server";
		public const string XmlNodeName_DefaultLicenses = "DefaultLicenses";
		public const string XmlNodeName_License = "License";
		public const string XmlNodeName_ProductTimeoutLimits = "ProductTimeoutLimits";
		public const string XmlNodeName_Product = "Product";
		public const string XmlNodeName_AuthorizedUsers = "AuthorizedUsers";
		public const string XmlNodeName_User = "User";

		/// <summary>
		/// Evaluates to /cfg:SecConfig. The paths below add one cfg: step each, for example
		/// /cfg:SecConfig/cfg:Servers.
		/// </summary>
		public const string XmlNodePath_Root = "/" + XmlPrefix + ":" + XmlNodeName_Root;
		public const string XmlNodePath_Servers = XmlNodePath_Root + "/" + XmlPrefix + ":" + XmlNodeName_Servers;
		public const string XmlNodePath_DefaultLicenses = XmlNodePath_Root + "/" + XmlPrefix + ":" + XmlNodeName_DefaultLicenses;
		public const string XmlNodePath_ProductTimeoutLimits = XmlNodePath_Root + "/" + XmlPrefix + ":" + XmlNodeName_ProductTimeoutLimits;
		public const string XmlNodePath_AuthorizedUsers = XmlNodePath_Root + "/" + XmlPrefix + ":" + XmlNodeName_AuthorizedUsers;
		/// <summary>
		/// Gives /cfg:SecConfig/cfg:AuthorizedUsers/cfg:License/cfg:User, the user entries under
		/// every serial number.
		/// </summary>
		public const string XmlNodePath_BlackListedUser = XmlNodePath_AuthorizedUsers + "/" + XmlPrefix + ":" + XmlNodeName_License + "/" + XmlPrefix + ":" + XmlNodeName_User;

		public const string XmlAttr_ProductId = "ProductId";
		public const string XmlAttr_Name = "Name";
		public const string XmlAttr_Address = "Address";
		public const string XmlAttr_Port = "Port";
		public const string XmlAttr_Inactive = "Inactive";
		public const string XmlAttr_OemId = "OemId";
		public const string XmlAttr_ProductType = "ProductType";
		public const string XmlAttr_ActivationId = "ActivationId";
		public const string XmlAttr_SerialNumber = "SerialNumber";

		/// <summary>This machine's client identity, the holder that licence records name.</summary>
		public static string ClientId
		{
			// The user name and the machine name, joined by @.
			get { return Environment.UserName + "@" + Environment.MachineName; }
		}

		/// <summary>The folder of the configuration, the backups and the default log.</summary>
		public static string DataDir
		{
			// The common application data folder plus "\CallaNia\SecSystem". Outside Windows, the
			// backslashes become separators only where the caller converts them, as the tests and
			// Save do.
			get { return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + BSlash + DefaultLogDir; }
		}

		public static string GetConfigFilePath(bool isServer)
		{
			// For example, for a server: DataDir + "\SecServerConfig.xml".
			return DataDir + BSlash + (isServer ? ServerConfigFileName : ClientConfigFileName);
		}

		/// <summary>The first IPv4 address of the host, else its first address.</summary>
		public static string GetIpAddress(string hostName)
		{
			// An unknown host makes Dns.GetHostAddresses throw its own SocketException, which is
			// not turned into DrarimexSecException.
			IPAddress[] addresses = Dns.GetHostAddresses(hostName);
			foreach (IPAddress address in addresses)
			{
				if (address.AddressFamily == AddressFamily.InterNetwork)
				{
					return address.ToString();
				}
			}
			// The empty check comes after the IPv4 search. A host with only IPv6 addresses gets
			// its first address.
			if (addresses.Length == 0)
			{
				throw new DrarimexSecException("No address found for " + hostName);
			}
			return addresses[0].ToString();
		}

		/// <summary>The number the text holds, or 0 when it holds none.</summary>
		public static int GetInt32FromString(string value)
		{
			int result;
			// Parsed with the invariant culture, so an optional sign and surrounding spaces are
			// allowed. Null, "", "abc" or a value beyond the int range all give 0, which cannot be
			// told apart from a stored 0.
			return int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out result) ? result : 0;
		}
	}
}
