/*
 * Reads BootstrapperApplicationData.xml from the assembly's folder and turns its feature and
 * package entries into a Feature list and a Package dictionary keyed by package Id. Init must run
 * before GetFeatureById or the collections are read. Calling Init a second time adds the features
 * again and throws on the repeated package keys.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;

namespace SecurityManager.MBA.Models
{
    class FeatureList
    {
        private static XNamespace ManifestNamespace = "http://schemas.microsoft.com/wix/2010/BootstrapperApplicationData";

        public List<Feature> Features { get; } = new List<Feature>();
        public Dictionary<string, Package> Packages { get; } = new Dictionary<string, Package>();
        /// <summary>
        /// Each get opens and parses the file anew; if the root element is absent, Element returns
        /// null.
        /// </summary>
        public XElement ApplicationData
        {
            get
            {
                using (StreamReader reader = new StreamReader(
                    Path.Combine(Path.GetDirectoryName(GetType().Assembly.Location), "BootstrapperApplicationData.xml")
                    ))
                    return XDocument.Parse(reader.ReadToEnd()).Element(ManifestNamespace + "BootstrapperApplicationData");
            }

        }





        public void Init()
        {
            XElement manifestData = this.ApplicationData;
            XElement bundle = manifestData.Element(ManifestNamespace + "WixBundleProperties");


            foreach (XElement feature in manifestData.Descendants(ManifestNamespace + "WixPackageFeatureInfo"))
            {
                Features.Add(new Feature(feature));
            }

            foreach (XElement package in manifestData.Descendants(ManifestNamespace + "WixPackageProperties"))
            {
                var newPackage = new Package(package);
                // Dictionary.Add throws ArgumentException if two packages share an Id.
                Packages.Add(newPackage.Id, newPackage);
            }

        }

        public Feature GetFeatureById(string id, string packageId)
        {
            // SingleOrDefault returns null when no feature matches both Ids and throws if more
            // than one does.
            return Features.Where(x => x.Id.Equals(id) && x.Package.Equals(packageId)).SingleOrDefault();
        }

    }
}
