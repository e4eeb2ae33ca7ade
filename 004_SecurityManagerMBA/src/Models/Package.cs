/*
 * Builds a package description from an XML element's attributes; FeatureList keys its package
 * dictionary by the resulting Id.
 */
using System;
using System.Xml.Linq;

namespace SecurityManager.MBA.Models
{
    public class Package
    {
        public string Id { get; private set; }
        public string Name { get; set; }
        public long Size { get; private set; }
        public Version Version { get; private set; }
        public string ProductCode { get; private set; }
        public Package(XElement x)
        {
            this.Id = string.Empty;
            this.Name = string.Empty;
            this.Size = 0;
            this.Version = new Version();
            this.Initialize(x);
        }

        private void Initialize(XElement x)
        {
            // The ?. only guards the attribute lookup. A missing Id, Name or ProductCode becomes
            // null, but a missing InstalledSize or Version reaches long.Parse or Version.Parse as
            // null and throws ArgumentNullException.
            this.Id = x.Attribute("Package")?.Value;
            this.Name = x.Attribute("DisplayName")?.Value;
            this.Size = long.Parse(x.Attribute("InstalledSize")?.Value);
            this.Version = Version.Parse(x.Attribute("Version")?.Value);
            this.ProductCode = x.Attribute("ProductCode")?.Value;
        }
    }
}
