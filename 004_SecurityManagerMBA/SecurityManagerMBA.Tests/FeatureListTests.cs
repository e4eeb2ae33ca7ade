/*
 * Tests FeatureList.Init against small bundle data files. They cover reading features and
 * packages, finding a feature by id and package, and the exceptions raised for a repeated package
 * or for missing attributes. Load writes the XML where FeatureList expects it and then calls Init,
 * so every test starts from its own file.
 */
using System;
using System.IO;
using SecurityManager.MBA.Models;
using Xunit;

namespace SecurityManagerMBA.Tests
{
    /// <summary>
    /// FeatureList reads BootstrapperApplicationData.xml beside the library, so each test writes
    /// that file first; the tests of one class run one after another.
    /// </summary>
    public class FeatureListTests
    {
        private const string Header =
            "<BootstrapperApplicationData xmlns=\"http://schemas.microsoft.com/wix/2010/BootstrapperApplicationData\">" +
            "<WixBundleProperties DisplayName=\"Setup\" />";

        /// <summary>
        /// Size is the id length times 100, so feature "de" gets 200, and its Name reads back as
        /// "de in SecurityManager", as the first test asserts.
        /// </summary>
        private static string FeatureXml(string package, string id, string parent, int level) =>
            $"<WixPackageFeatureInfo Package=\"{package}\" Feature=\"{id}\" Size=\"{id.Length * 100}\" Parent=\"{parent}\" " +
            $"Title=\"{id} in {package}\" Description=\"About {id}\" Display=\"2\" Level=\"{level}\" />";

        private static FeatureList Load(string body)
        {
            // The file goes beside the assembly that defines FeatureList and overwrites whatever
            // the previous test wrote there.
            File.WriteAllText(Path.Combine(Path.GetDirectoryName(typeof(FeatureList).Assembly.Location),
                "BootstrapperApplicationData.xml"), Header + body + "</BootstrapperApplicationData>");
            var list = new FeatureList();
            list.Init();
            return list;
        }

        /// <summary>
        /// ClientManager appears in two packages with different titles, so lookups must use the
        /// package as well as the id.
        /// </summary>
        private static FeatureList LoadBundle() => Load(
            FeatureXml("SecurityManager", "ClientManager", "", 1) +
            FeatureXml("SecurityManager", "de", "Languages", 2) +
            FeatureXml("Tools", "ClientManager", "Tools", 1) +
            "<WixPackageProperties Package=\"SecurityManager\" DisplayName=\"Security Manager\" InstalledSize=\"2048\" Version=\"5.1.700.2\" ProductCode=\"{11111111-2222-3333-4444-555555555555}\" />" +
            "<WixPackageProperties Package=\"Tools\" DisplayName=\"Tools\" InstalledSize=\"10\" Version=\"1.0\" />");

        [Fact]
        public void Init_ReadsFeaturesAndPackages()
        {
            var list = LoadBundle();

            Assert.Equal(3, list.Features.Count);
            var de = list.Features[1];
            Assert.Equal(("de", "de in SecurityManager", "About de", "Languages", 200L, 2, "SecurityManager"),
                (de.Id, de.Name, de.Description, de.Parent, de.Size, de.Display, de.Package));
            // Per these assertions, a feature with Level 1 starts checked and one with Level 2
            // does not.
            Assert.False(de.IsCheckedInitialy);
            Assert.True(list.Features[0].IsCheckedInitialy);

            Assert.Equal(2, list.Packages.Count);
            var main = list.Packages["SecurityManager"];
            Assert.Equal(("Security Manager", 2048L, new Version(5, 1, 700, 2), "{11111111-2222-3333-4444-555555555555}"),
                (main.Name, main.Size, main.Version, main.ProductCode));
            // Tools has no ProductCode attribute, which reads back as null.
            Assert.Null(list.Packages["Tools"].ProductCode);
        }

        [Fact]
        public void GetFeatureById_MatchesIdAndPackage()
        {
            var list = LoadBundle();

            Assert.Equal("ClientManager in Tools", list.GetFeatureById("ClientManager", "Tools").Name);
            Assert.Equal("ClientManager in SecurityManager", list.GetFeatureById("ClientManager", "SecurityManager").Name);
            Assert.Null(list.GetFeatureById("de", "Tools"));
        }

        [Fact]
        public void Init_RejectsRepeatedPackageAndMissingAttributes()
        {
            var package = "<WixPackageProperties Package=\"SecurityManager\" InstalledSize=\"1\" Version=\"1.0\" />";
            // Each case names the exception Init is expected to throw: for a second package with
            // the same name, for a feature without Parent, and for a package without Version.
            Assert.Throws<ArgumentException>(() => Load(package + package));

            Assert.Throws<NullReferenceException>(() =>
                Load(FeatureXml("SecurityManager", "de", "Languages", 1).Replace(" Parent=\"Languages\"", "")));
            Assert.Throws<ArgumentNullException>(() =>
                Load("<WixPackageProperties Package=\"SecurityManager\" InstalledSize=\"1\" />"));
        }
    }
}
