/*
 * Holds a width and height as optional reals and a unit as an optional string, converting them to
 * and from name/value qualifier pairs named "w", "h" and "unit". SetValues parses each matching
 * pair and ignores other names, and GetValues writes the non-null fields back under the same
 * names, returning null when none is set.
 */
using System.Collections.Generic;
using System.Globalization;
using ImageGear.Core;

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Contains xmpDM:Dimensions values.
    /// </summary>
    public class ImGearXMPDimensions : ImGearXMPStructure
    {
        /// <summary>
        /// Namespace URI and its matching prefix for the dimension fields.
        /// </summary>
        internal const string NsDimensions = "http://ns.adobe.com/xap/1.0/sType/Dimensions#";
        internal const string PrefixDimensions = "stDim";

        private ImGearXMPReal width;

        private ImGearXMPReal height;

        private ImGearXMPString unit;

        public ImGearXMPDimensions()
        {
        }
        public ImGearXMPReal Width
        {
            set
            {
                width = value;
            }
            get
            {
                return width;
            }
        }
        public ImGearXMPReal Height
        {
            set
            {
                height = value;
            }
            get
            {
                return height;
            }
        }
        public ImGearXMPString Unit
        {
            set
            {
                unit = value;
            }
            get
            {
                return unit;
            }
        }
        internal override void SetValueFromString(string value)
        {
        }

        internal ImGearXMPDimensions(NameAndValue[] qualifiers)
            : base(qualifiers)
        {
        }

        /// <summary>
        /// The short names "w" and "h" map to Width and Height. A width such as "8.5" parses in the
        /// invariant culture to 8.5, and text that fails to parse sets the field to null.
        /// </summary>
        internal override void SetValues(NameAndValue[] qualifiers)
        {
            for (int i = 0; i < qualifiers.Length; ++i)
            {
                switch (qualifiers[i].Name)
                {
                    case "w":
                        {
                            width = ImGearXMPReal.Parse(qualifiers[i].Value);
                            break;
                        }
                    case "h":
                        {
                            height = ImGearXMPReal.Parse(qualifiers[i].Value);
                            break;
                        }
                    case "unit":
                        {
                            unit = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                }
            }
        }

        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> qualifiers = new List<NameAndValue>();
            // Invariant formatting keeps a point as the decimal separator, so the text matches
            // what SetValues parses.
            if (width != null)
                qualifiers.Add(new NameAndValue("w", width.Value.ToString(CultureInfo.InvariantCulture)));
            if (height != null)
                qualifiers.Add(new NameAndValue("h", height.Value.ToString(CultureInfo.InvariantCulture)));
            if (unit != null)
                qualifiers.Add(new NameAndValue("unit", unit.Value.ToString()));
            // Returns null rather than an empty array when no field is set.
            if (qualifiers.Count > 0)
                return qualifiers.ToArray();
            return null;
        }
    }
}
