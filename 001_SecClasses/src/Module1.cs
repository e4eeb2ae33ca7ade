/*
 * Helpers for reading and editing an XML configuration through CXmlDocManipulator, plus plain-text
 * backup and restore of a file. The manipulator calls return 0 on success, and any other code is
 * turned into a DrarimexSecException. The backup helpers share BuildBackupPath, so BackupFile and
 * RestoreFromBackup always resolve the same backup location for a given file. Backup failures are
 * only logged as warnings, and restore failures are reported through the return value.
 */
using System;
using System.IO;
using System.Text;
using System.Runtime.InteropServices;
using System.Xml;
using CallaNia.SecSystem.SecClasses;
using CallaNia.SecSystem.SecInterfaces;

static class Module1
{
	/// <summary>
	/// Shell32 entry point that writes the special folder chosen by nFolder into the caller-sized
	/// lpszPath buffer.
	/// </summary>
	[DllImport("shell32.dll", EntryPoint="SHGetSpecialFolderPath", ExactSpelling=false)]
	public static extern bool SHGetSpecialFolderPath(IntPtr hwndOwner, [Out] StringBuilder lpszPath, int nFolder, bool fCreate);

	internal static XmlNode FindProductTimeoutNode(CXmlDocManipulator xmlDocManip, int productId)
	{
		XmlNodeList productNodes = null;
		string productIdText = null;
		if (xmlDocManip == null)
		{
			throw new DrarimexSecException("Xml document is not valid.");
		}
		XmlNode result = null;
		// A non-zero code or a null list leaves result null.
		if (xmlDocManip.GetXmlChildNodes(CDrarimexSecUtils.XmlNodePath_ProductTimeoutLimits, ref productNodes) == 0 && productNodes != null)
		{
			// The loop does not stop at a match, so if several entries share the id, the last one
			// is returned.
			foreach (XmlNode productNode in productNodes)
			{
				if (xmlDocManip.GetXmlAttributeValue((XmlElement)productNode, CDrarimexSecUtils.XmlAttr_ProductId, ref productIdText) == 0)
				{
					if (CDrarimexSecUtils.GetInt32FromString(productIdText) == productId)
					{
						result = productNode;
					}
				}
			}
		}
		return result;
	}

	internal static XmlElement GetOrAddXmlElement(string nodeName, string nodePath, string parentPath, CXmlDocManipulator xmlDocManip)
	{
		XmlElement xmlElement = null;
		// The child under parentPath is added only when the lookup at nodePath fails or finds
		// nothing, so an existing element is reused rather than duplicated.
		if ((xmlDocManip.GetXmlElement(nodePath, ref xmlElement) != 0 || xmlElement == null) && (xmlDocManip.AddXmlChildNode(parentPath, nodeName, CDrarimexSecUtils.ConfigSchemaNamespace, ref xmlElement) != 0 || xmlElement == null))
		{
			throw new DrarimexSecException(string.Format("Failed to add child node {0} to {1}", nodeName, parentPath));
		}
		return xmlElement;
	}

	internal static void SetProductTimeoutLimit(CXmlDocManipulator xmlDocManip, int productId, int timeoutLimitInMinutes)
	{
		XmlElement productElement = null;
		// Appends a new Product element on every call without looking for an existing entry with
		// the same id.
		if (xmlDocManip.AddXmlChildNode(CDrarimexSecUtils.XmlNodePath_ProductTimeoutLimits, CDrarimexSecUtils.XmlNodeName_Product, CDrarimexSecUtils.ConfigSchemaNamespace, ref productElement) != 0)
		{
			throw new DrarimexSecException(string.Format("Failed to add child node {0} to {1}", CDrarimexSecUtils.XmlNodeName_Product, CDrarimexSecUtils.XmlNodePath_ProductTimeoutLimits));
		}
		if (xmlDocManip.SetXmlAttributeValue(productElement, CDrarimexSecUtils.XmlAttr_ProductId, Convert.ToString(productId)) != 0)
		{
			throw new DrarimexSecException(string.Format("Failed to set attribute value to {0}", CDrarimexSecUtils.XmlAttr_ProductId));
		}
		// The limit is stored as element text and the id as an attribute, for example id 7 with 30
		// minutes gives text "30".
		productElement.InnerText = Convert.ToString(timeoutLimitInMinutes);
	}

	internal static XmlNode AppendXmlAttributeNode(XmlNode parentNode, string nodeName, string attributeName, string attributeValue, CXmlDocManipulator xmlDocManip)
	{
		XmlElement xmlElement = xmlDocManip.GetDocument().CreateElement(nodeName, CDrarimexSecUtils.ConfigSchemaNamespace);
		if (xmlDocManip.AddXmlAttributeNode(xmlElement, attributeName, attributeValue) != 0)
		{
			throw new DrarimexSecException(string.Format("Failed to add child node {0} to {1}", CDrarimexSecUtils.XmlNodePath_BlackListedUser, CDrarimexSecUtils.XmlNodePath_BlackListedUser));
		}
		return parentNode.AppendChild(xmlElement);
	}

	internal static string BuildBackupPath(string originalFilePath)
	{
		string backupPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
		// For example, "D:\cfg\sec.xml" maps to
		// "<CommonApplicationData>\<DefaultLogDir>\sec.xml.bak", so files with the same name in
		// different folders share one backup.
		backupPath = backupPath + CDrarimexSecUtils.BSlash + CDrarimexSecUtils.DefaultLogDir + CDrarimexSecUtils.BSlash;
		backupPath += Path.GetFileName(originalFilePath);
		return backupPath + ".bak";
	}

	internal static void CopyFileText(string source, string destination)
	{
		string contents = File.ReadAllText(source);
		// Overwrites any existing destination with the full text.
		File.WriteAllText(destination, contents);
	}

	internal static void BackupFile(string filePath)
	{
		try
		{
			string destination = BuildBackupPath(filePath);
			CopyFileText(filePath, destination);
		}
		catch (Exception ex)
		{
			// Errors are swallowed so that a failed backup does not stop the caller.
			CDrarimexSecErrLogger.Log("Backup", ex.Message, EDrarimexLogLevel.eWarning);
		}
	}

	/// <summary>
	/// Marshals the result as a one-byte bool for native callers.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool RestoreFromBackup(string filePath)
	{
		try
		{
			string backupPath = BuildBackupPath(filePath);
			if (File.Exists(backupPath))
			{
				CopyFileText(backupPath, filePath);
				// True only when a backup existed and was copied back over the file.
				return true;
			}
		}
		catch (Exception ex)
		{
			CDrarimexSecErrLogger.Log("RestoreFromBackup", ex.Message, EDrarimexLogLevel.eWarning);
		}
		return false;
	}
}
