/*
 * Holds one feature entry read from an XML element's attributes, including the package it belongs
 * to and whether it starts selected.
 */
using System.Xml.Linq;

namespace SecurityManager.MBA.Models
{
    public class Feature
    {
        private bool? isChecked;

        public string Id { get; private set; }
        public string Name { get; private set; }
        public string Description { get; private set; }
        public string Parent { get; private set; }
        public long Size { get; private set; }
        public bool? IsCheckedInitialy { get; set; }
        public int Display { get; set; }
        public string Package { get; set; }

        /// <summary>
        /// Defaults are set first, but Initialize reads each attribute through .Value, so a missing
        /// attribute throws NullReferenceException and a non-numeric Size, Level or Display throws
        /// FormatException.
        /// </summary>
        public Feature(XElement x)
        {
            this.Id = string.Empty;
            this.Name = string.Empty;
            this.Description = string.Empty;
            this.Parent = string.Empty;
            this.Size = 0;
            this.isChecked = false;
            this.IsCheckedInitialy = false;
            this.Initialize(x);
        }

        private void Initialize(XElement x)
        {
            this.Id = x.Attribute("Feature").Value;
            this.Name = x.Attribute("Title").Value;
            this.Description = x.Attribute("Description").Value;
            this.Parent = x.Attribute("Parent").Value;
            this.Size = long.Parse(x.Attribute("Size").Value);
            // Only a Level of exactly 1 counts as checked: Level 1 gives true, Level 0 or 2 gives
            // false. The private field and IsCheckedInitialy start equal.
            this.isChecked = long.Parse(x.Attribute("Level").Value) == 1;
            this.IsCheckedInitialy = long.Parse(x.Attribute("Level").Value) == 1;
            this.Display = int.Parse(x.Attribute("Display").Value);
            this.Package = x.Attribute("Package").Value;

        }


    }
}
