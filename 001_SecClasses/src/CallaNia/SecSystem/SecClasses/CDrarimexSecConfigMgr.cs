/*
 * Every setting lives in one XmlDocument held by CXmlDocManipulator. Getters read it and setters
 * write it through namespaced XPath paths under /cfg:SecConfig. GetSection creates a missing
 * section element on demand, so callers can change a list without checking first. The constructor
 * loads the file and then passes the log path and log level to the static logger. The LogDirPath
 * and LogLevel setters keep the logger in step afterwards.
 */
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using CallaNia.SecSystem.SecInterfaces;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>
	/// The security system's settings, kept in an XML config file: one for a client, one for a
	/// server. Changes stay in memory until Save writes the file; the file written before is kept
	/// as a backup, which replaces a config file that cannot be read.
	/// </summary>
	public class CDrarimexSecConfigMgr : IDrarimexSecConfigMgr
	{
		/// <summary>
		/// Every element this class creates is put in this namespace, which is what the
		/// cfg-prefixed paths select.
		/// </summary>
		private const string Ns = CDrarimexSecUtils.ConfigSchemaNamespace;
		private readonly string m_FilePath;
		private readonly CXmlDocManipulator m_Xml;

		public CDrarimexSecConfigMgr(string filePath, bool isServer)
		{
			m_FilePath = filePath;
			m_Xml = new CXmlDocManipulator(Load(filePath, isServer));
			// The logger takes its settings from the loaded document at once, so later log calls
			// go to the configured file at the configured level.
			CDrarimexSecErrLogger.LogFilePath = LogFilePath;
			CDrarimexSecErrLogger.LogLevel = LogLevel;
		}

		private static XmlDocument Load(string filePath, bool isServer)
		{
			XmlDocument doc = new XmlDocument();
			// When the file is missing, the code goes straight to building a new document.
			if (File.Exists(filePath))
			{
				try
				{
					doc.Load(filePath);
					return doc;
				}
				catch (XmlException ex)
				{
					CDrarimexSecErrLogger.Log("Load", ex.Message, EDrarimexLogLevel.eWarning);
					// When the backup is restored, the file is loaded again. A parse error in the
					// restored file is not caught here.
					if (Module1.RestoreFromBackup(filePath))
					{
						doc.Load(filePath);
						return doc;
					}
				}
			}
			// This is reached when no file exists, or when the file could not be parsed and no
			// backup was restored. The new document only reaches disk when Save is called.
			doc.AppendChild(doc.CreateElement(CDrarimexSecUtils.XmlNodeName_Root, Ns));
			if (isServer)
			{
				// A server lists its own licence service as the server named localhost.
				XmlElement servers = (XmlElement)doc.DocumentElement.AppendChild(doc.CreateElement(CDrarimexSecUtils.XmlNodeName_Servers, Ns));
				XmlElement server = (XmlElement)servers.AppendChild(doc.CreateElement(CDrarimexSecUtils.XmlNodeName_Server, Ns));
				server.SetAttribute(CDrarimexSecUtils.XmlAttr_Name, "localhost");
				server.SetAttribute(CDrarimexSecUtils.XmlAttr_Address, "localhost");
				// The server entry starts active, on the default port 6200.
				server.SetAttribute(CDrarimexSecUtils.XmlAttr_Port, Convert.ToString(CDrarimexSecUtils.DefaultServerPort));
				server.SetAttribute(CDrarimexSecUtils.XmlAttr_Inactive, "false");
			}
			return doc;
		}

		private XmlElement GetSection(string nodeName)
		{
			// Builds the path /cfg:SecConfig/cfg:name, for example /cfg:SecConfig/cfg:Servers.
			// Callers use the result without a null check.
			return Module1.GetOrAddXmlElement(nodeName, CDrarimexSecUtils.XmlNodePath_Root + "/" + CDrarimexSecUtils.XmlPrefix + ":" + nodeName, CDrarimexSecUtils.XmlNodePath_Root, m_Xml);
		}

		private string GetValue(string nodeName, string defaultValue)
		{
			XmlElement element = null;
			// A nonzero result is taken as "not found" and gives the default. An element that
			// exists but is empty gives "", not the default.
			if (m_Xml.GetXmlElement(CDrarimexSecUtils.XmlNodePath_Root + "/" + CDrarimexSecUtils.XmlPrefix + ":" + nodeName, ref element) != 0)
			{
				return defaultValue;
			}
			return element.InnerText;
		}

		private void SetValue(string nodeName, string value)
		{
			// A null value is stored as an empty string, which the getters read as "not set".
			GetSection(nodeName).InnerText = value ?? "";
		}

		public override string LogDirPath
		{
			get { return GetValue(CDrarimexSecUtils.XmlNodeName_LogDir, ""); }
			set
			{
				SetValue(CDrarimexSecUtils.XmlNodeName_LogDir, value);
				// After the folder changes, the logger is pointed at the new log file.
				CDrarimexSecErrLogger.LogFilePath = LogFilePath;
			}
		}

		public override string LicenseDirPath
		{
			get { return GetValue(CDrarimexSecUtils.XmlNodeName_LicenseDir, ""); }
			set { SetValue(CDrarimexSecUtils.XmlNodeName_LicenseDir, value); }
		}

		/// <summary>The log file in the log folder, or in the data folder while no log folder is set.</summary>
		public override string LogFilePath
		{
			get
			{
				string dir = LogDirPath;
				// For example, LogDirPath "/tmp/" is trimmed to "/tmp" and gives
				// "/tmp\SecSystem.log". An empty LogDirPath gives DataDir + "\SecSystem.log".
				return (dir == "" ? CDrarimexSecUtils.DataDir : dir.TrimEnd('\\', '/')) + CDrarimexSecUtils.BSlash + CDrarimexSecUtils.LogFileName;
			}
		}

		public override EDrarimexLogLevel LogLevel
		{
			// When the element is missing, the default is the number of eWarning. Text that is not
			// a number parses to 0, and that 0 is cast to the enum.
			get { return (EDrarimexLogLevel)CDrarimexSecUtils.GetInt32FromString(GetValue(CDrarimexSecUtils.XmlNodeName_LogLevel, ((int)EDrarimexLogLevel.eWarning).ToString())); }
			set
			{
				// Written as an invariant-culture number. The logger's level changes immediately,
				// even before Save.
				SetValue(CDrarimexSecUtils.XmlNodeName_LogLevel, ((int)value).ToString(CultureInfo.InvariantCulture));
				CDrarimexSecErrLogger.LogLevel = value;
			}
		}

		public override int ServerPort
		{
			// Gives 6200 when the element is missing and 0 when its text is not a number.
			get { return CDrarimexSecUtils.GetInt32FromString(GetValue(CDrarimexSecUtils.XmlNodeName_ServerPort, Convert.ToString(CDrarimexSecUtils.DefaultServerPort))); }
			set { SetValue(CDrarimexSecUtils.XmlNodeName_ServerPort, Convert.ToString(value, CultureInfo.InvariantCulture)); }
		}

		public override string SpecificIpAddress
		{
			get { return GetValue(CDrarimexSecUtils.XmlNodeName_SpecificIpAddress, ""); }
			set { SetValue(CDrarimexSecUtils.XmlNodeName_SpecificIpAddress, value); }
		}

		private string Attr(XmlElement element, string name)
		{
			string value = "";
			// The value starts as "", so it stays "" unless GetXmlAttributeValue sets it.
			m_Xml.GetXmlAttributeValue(element, name, ref value);
			return value;
		}

		public override IList GetServersConfig()
		{
			ArrayList list = new ArrayList();
			// The foreach casts every child to XmlElement, so the Servers section must hold only
			// elements.
			foreach (XmlElement server in GetSection(CDrarimexSecUtils.XmlNodeName_Servers).ChildNodes)
			{
				SServerConfigData data = new SServerConfigData();
				data.Name = Attr(server, CDrarimexSecUtils.XmlAttr_Name);
				data.Address = Attr(server, CDrarimexSecUtils.XmlAttr_Address);
				data.Port = CDrarimexSecUtils.GetInt32FromString(Attr(server, CDrarimexSecUtils.XmlAttr_Port));
				// Only the exact text "true" marks a server as inactive.
				data.Inactive = Attr(server, CDrarimexSecUtils.XmlAttr_Inactive) == "true";
				list.Add(data);
			}
			return list;
		}

		/// <summary>Adds the server, or replaces the one of the same name.</summary>
		public override void AddServerConfig(SServerConfigData serverConfig)
		{
			// Removing by name first turns an add into a replace. The new entry goes at the end of
			// the list.
			RemoveServerConfig(serverConfig);
			XmlNode server = Module1.AppendXmlAttributeNode(GetSection(CDrarimexSecUtils.XmlNodeName_Servers), CDrarimexSecUtils.XmlNodeName_Server, CDrarimexSecUtils.XmlAttr_Name, serverConfig.Name, m_Xml);
			m_Xml.SetXmlAttributeValue((XmlElement)server, CDrarimexSecUtils.XmlAttr_Address, serverConfig.Address ?? "");
			m_Xml.SetXmlAttributeValue((XmlElement)server, CDrarimexSecUtils.XmlAttr_Port, Convert.ToString(serverConfig.Port, CultureInfo.InvariantCulture));
			m_Xml.SetXmlAttributeValue((XmlElement)server, CDrarimexSecUtils.XmlAttr_Inactive, serverConfig.Inactive ? "true" : "false");
		}

		public override void RemoveServerConfig(SServerConfigData serverConfig)
		{
			XmlElement servers = GetSection(CDrarimexSecUtils.XmlNodeName_Servers);
			// The children are copied with ToList first, so removing nodes does not disturb the
			// live ChildNodes list being walked.
			foreach (XmlElement server in servers.ChildNodes.Cast<XmlElement>().ToList())
			{
				// Names are compared ignoring case, and every match is removed, not only the
				// first.
				if (string.Equals(Attr(server, CDrarimexSecUtils.XmlAttr_Name), serverConfig.Name, StringComparison.OrdinalIgnoreCase))
				{
					servers.RemoveChild(server);
				}
			}
		}

		public override IList DefaultLicenseRequests
		{
			// Builds a new list from the XML on each read, so changing that list alone changes
			// nothing in the config.
			get
			{
				ArrayList list = new ArrayList();
				foreach (XmlElement license in GetSection(CDrarimexSecUtils.XmlNodeName_DefaultLicenses).ChildNodes)
				{
					CDrarimexSecLicenseRequest request = new CDrarimexSecLicenseRequest();
					request.OemId = CDrarimexSecUtils.GetInt32FromString(Attr(license, CDrarimexSecUtils.XmlAttr_OemId));
					request.ProductType = CDrarimexSecUtils.GetInt32FromString(Attr(license, CDrarimexSecUtils.XmlAttr_ProductType));
					request.ActivationId = CDrarimexSecUtils.GetInt32FromString(Attr(license, CDrarimexSecUtils.XmlAttr_ActivationId));
					request.Address = Attr(license, CDrarimexSecUtils.XmlAttr_Address);
					request.Port = CDrarimexSecUtils.GetInt32FromString(Attr(license, CDrarimexSecUtils.XmlAttr_Port));
					list.Add(request);
				}
				return list;
			}
			set
			{
				XmlElement section = GetSection(CDrarimexSecUtils.XmlNodeName_DefaultLicenses);
				// The setter replaces the whole section: it clears it, then writes each request in
				// list order.
				section.RemoveAll();
				// Each item is cast to CDrarimexSecLicenseRequest, so any other type in the list
				// throws.
				foreach (CDrarimexSecLicenseRequest request in value)
				{
					XmlElement license = (XmlElement)Module1.AppendXmlAttributeNode(section, CDrarimexSecUtils.XmlNodeName_License, CDrarimexSecUtils.XmlAttr_OemId, Convert.ToString(request.OemId, CultureInfo.InvariantCulture), m_Xml);
					m_Xml.SetXmlAttributeValue(license, CDrarimexSecUtils.XmlAttr_ProductType, Convert.ToString(request.ProductType, CultureInfo.InvariantCulture));
					m_Xml.SetXmlAttributeValue(license, CDrarimexSecUtils.XmlAttr_ActivationId, Convert.ToString(request.ActivationId, CultureInfo.InvariantCulture));
					m_Xml.SetXmlAttributeValue(license, CDrarimexSecUtils.XmlAttr_Address, request.Address ?? "");
					m_Xml.SetXmlAttributeValue(license, CDrarimexSecUtils.XmlAttr_Port, Convert.ToString(request.Port, CultureInfo.InvariantCulture));
				}
			}
		}

		public override bool HasProductTimeoutLimit(int productId)
		{
			// HasProductTimeoutLimit, GetProductTimeoutLimitInMinutes and the add method all find
			// a product's node through the same Module1 lookup.
			return Module1.FindProductTimeoutNode(m_Xml, productId) != null;
		}

		public override int GetProductTimeoutLimitInMinutes(int productId)
		{
			XmlNode node = Module1.FindProductTimeoutNode(m_Xml, productId);
			if (node == null)
			{
				throw new DrarimexSecException("No timeout limit is set for product " + productId);
			}
			// The stored text is returned as parsed, so -1 comes back as -1.
			return CDrarimexSecUtils.GetInt32FromString(node.InnerText);
		}

		/// <summary>Sets the product's timeout limit; -1 means that timeouts are disabled.</summary>
		public override void AddProductTimeoutLimitInMinutes(int productId, int minutes)
		{
			XmlNode section = GetSection(CDrarimexSecUtils.XmlNodeName_ProductTimeoutLimits);
			XmlNode node = Module1.FindProductTimeoutNode(m_Xml, productId);
			// Removing the old node first keeps a single entry for each product. For example,
			// adding 10 and then -1 for product 55 leaves only -1.
			if (node != null)
			{
				section.RemoveChild(node);
			}
			Module1.SetProductTimeoutLimit(m_Xml, productId, minutes);
		}

		private XmlElement FindUsersNode(string serialNumber, bool add)
		{
			XmlElement section = GetSection(CDrarimexSecUtils.XmlNodeName_AuthorizedUsers);
			foreach (XmlElement license in section.ChildNodes)
			{
				// Serial numbers are compared case-sensitively, unlike server names.
				if (Attr(license, CDrarimexSecUtils.XmlAttr_SerialNumber) == serialNumber)
				{
					return license;
				}
			}
			// With add set, a missing serial number gets a new License element. Without it, the
			// result is null.
			return add ? (XmlElement)Module1.AppendXmlAttributeNode(section, CDrarimexSecUtils.XmlNodeName_License, CDrarimexSecUtils.XmlAttr_SerialNumber, serialNumber, m_Xml) : null;
		}

		public override IList GetAuthorizedUsers(string serialNumber)
		{
			ArrayList users = new ArrayList();
			XmlElement license = FindUsersNode(serialNumber, false);
			if (license != null)
			{
				foreach (XmlElement user in license.ChildNodes)
				{
					users.Add(Attr(user, CDrarimexSecUtils.XmlAttr_Name));
				}
			}
			return users;
		}

		public override void AddToAuthorizedList(string userName, string serialNumber)
		{
			// ArrayList.Contains compares the names case-sensitively. A new License element is
			// created only when a user is actually added.
			if (!GetAuthorizedUsers(serialNumber).Contains(userName))
			{
				Module1.AppendXmlAttributeNode(FindUsersNode(serialNumber, true), CDrarimexSecUtils.XmlNodeName_User, CDrarimexSecUtils.XmlAttr_Name, userName, m_Xml);
			}
		}

		public override void RemoveFromAuthorizedList(string userName, string serialNumber)
		{
			XmlElement license = FindUsersNode(serialNumber, false);
			if (license == null)
			{
				return;
			}
			// The children are copied with ToList so they can be removed during the walk. All
			// entries with the same name go.
			foreach (XmlElement user in license.ChildNodes.Cast<XmlElement>().ToList())
			{
				if (Attr(user, CDrarimexSecUtils.XmlAttr_Name) == userName)
				{
					license.RemoveChild(user);
				}
			}
			// A License element left with no users is removed, so no empty serial number stays in
			// the file.
			if (!license.HasChildNodes)
			{
				license.ParentNode.RemoveChild(license);
			}
		}

		/// <summary>Writes the config file, after keeping the one written before as the backup.</summary>
		public override void Save()
		{
			try
			{
				// The folder is created from a copy of the path with platform separators.
				Directory.CreateDirectory(Path.GetDirectoryName(m_FilePath.Replace('\\', Path.DirectorySeparatorChar)));
				if (File.Exists(m_FilePath))
				{
					// The file written before is kept through Module1.BackupFile. On the first
					// save there is nothing to keep.
					Module1.BackupFile(m_FilePath);
				}
				m_Xml.GetDocument().Save(m_FilePath);
			}
			catch (Exception ex)
			{
				CDrarimexSecErrLogger.Log("Save", ex.Message, EDrarimexLogLevel.eError);
				throw new DrarimexSecException("The configuration could not be saved: " + ex.Message, ex);
			}
		}
	}
}
