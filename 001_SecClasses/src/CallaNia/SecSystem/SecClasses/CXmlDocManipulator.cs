/*
 * Wraps one XmlDocument with a namespace manager so callers can find nodes by prefixed XPath, read
 * and set attributes, and append child elements. The constructor registers the config namespace
 * under XmlPrefix on the document's own name table, so every query here resolves that prefix. On a
 * missed node GetXmlElement and GetXmlChildNodes set their ref argument to null, while
 * AddXmlChildNode and GetXmlAttributeValue leave it as passed. Nodes found or created belong to
 * the same document, so changes show in what GetDocument returns.
 */
using System.Xml;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>
	/// Reads and changes the config document by XPath (prefix cfg for the config namespace). Each
	/// method returns 0 on success and 1 when the node it needs is not there.
	/// </summary>
	public class CXmlDocManipulator
	{
		private readonly XmlDocument m_Doc;
		private readonly XmlNamespaceManager m_NsMgr;

		public CXmlDocManipulator(XmlDocument doc)
		{
			m_Doc = doc;
			m_NsMgr = new XmlNamespaceManager(doc.NameTable);
			m_NsMgr.AddNamespace(CDrarimexSecUtils.XmlPrefix, CDrarimexSecUtils.ConfigSchemaNamespace);
		}

		public XmlDocument GetDocument()
		{
			return m_Doc;
		}

		public int GetXmlElement(string path, ref XmlElement element)
		{
			// The cast makes a match that is not an element, such as an attribute or text node,
			// count as missing and give 1.
			element = m_Doc.SelectSingleNode(path, m_NsMgr) as XmlElement;
			return element == null ? 1 : 0;
		}

		public int GetXmlChildNodes(string path, ref XmlNodeList nodeList)
		{
			XmlNode node = m_Doc.SelectSingleNode(path, m_NsMgr);
			nodeList = node == null ? null : node.ChildNodes;
			return node == null ? 1 : 0;
		}

		public int AddXmlChildNode(string parentPath, string nodeName, string namespaceUri, ref XmlElement element)
		{
			XmlNode parent = m_Doc.SelectSingleNode(parentPath, m_NsMgr);
			if (parent == null)
			{
				return 1;
			}
			element = m_Doc.CreateElement(nodeName, namespaceUri);
			parent.AppendChild(element);
			return 0;
		}

		public int GetXmlAttributeValue(XmlElement element, string attributeName, ref string value)
		{
			if (element == null || !element.HasAttribute(attributeName))
			{
				return 1;
			}
			value = element.GetAttribute(attributeName);
			return 0;
		}

		public int SetXmlAttributeValue(XmlElement element, string attributeName, string value)
		{
			if (element == null)
			{
				return 1;
			}
			element.SetAttribute(attributeName, value);
			return 0;
		}

		public int AddXmlAttributeNode(XmlElement element, string attributeName, string value)
		{
			if (element == null)
			{
				return 1;
			}
			// Attributes.Append replaces an attribute of the same name already on the element.
			XmlAttribute attribute = m_Doc.CreateAttribute(attributeName);
			attribute.Value = value;
			element.Attributes.Append(attribute);
			return 0;
		}
	}
}
