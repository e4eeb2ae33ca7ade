/*
 * Reads a prerequisite package's Id and license URL from the PackageId and LicenseUrl attributes
 * of an XML element; if either attribute is missing, the constructor throws
 * NullReferenceException.
 */
using System.Xml.Linq;

namespace SecurityManager.MBA.Models
{
    public class MBAPrereqPackage
    {
        public string Id { get; private set; }
        public string License { get; private set; }

        public MBAPrereqPackage(XElement x)
        {
            this.Id = string.Empty;
            this.License = string.Empty;
            this.Initialize(x);
        }

        private void Initialize(XElement x)
        {
            this.Id = x.Attribute("PackageId").Value;
            this.License = x.Attribute("LicenseUrl").Value;
        }
    }
}
