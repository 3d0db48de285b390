/*
 * Holds one color swatch as a set of optional typed fields: swatch name, mode and type as strings,
 * cyan, magenta, yellow and black as reals, red, green and blue as integers, and L as a real with
 * A and B as integers. SetValues fills the fields from name/value qualifier pairs, matching each
 * name exactly and parsing its text into the field's type. GetValues turns the non-null fields
 * back into pairs under the same names. The public properties read and replace the fields directly
 * with no checks, so values set through them and values parsed by SetValues end up in the same
 * place.
 */
using System;
using ImageGear.Core;
using System.Collections.Generic;
using System.Globalization;


namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Contains a color swatch within an XMP DOM.
    /// </summary>
    public class ImGearXMPColorant : ImGearXMPStructure
    {
        /// <summary>
        /// Namespace URI and its matching prefix for colorant fields, kept internal to the
        /// assembly.
        /// </summary>
        internal const String NsColorant = "http://ns.adobe.com/xap/1.0/g/";
        internal const String PrefixColorant = "xapG";

        /// <summary>
        /// Every field starts null and stays null until a property or SetValues assigns it; null
        /// means the component is absent, and GetValues leaves it out.
        /// </summary>
        private ImGearXMPString swatchName;

        private ImGearXMPString mode;

        private ImGearXMPString type;

        private ImGearXMPReal cyan;

        private ImGearXMPReal magenta;

        private ImGearXMPReal yellow;

        private ImGearXMPReal black;

        private ImGearXMPInteger red;

        private ImGearXMPInteger green;

        private ImGearXMPInteger blue;

        private ImGearXMPReal l;

        private ImGearXMPInteger a;

        private ImGearXMPInteger b;


    

        /// <summary>
        /// Leaves every field null, so GetValues on a new instance returns null.
        /// </summary>
        public ImGearXMPColorant()
        {
        }
        public ImGearXMPString SwatchName
        {
            set
            {
                swatchName = value;
            }
            get
            {
                return swatchName;
            }
        }
        public ImGearXMPString Mode
        {
            set
            {
                mode = value;
            }
            get
            {
                return mode;
            }
        }
        public ImGearXMPString Type
        {
            set
            {
                type = value;
            }
            get
            {
                return type;
            }
        }
        public ImGearXMPReal Cyan
        {
            set
            {
                cyan = value;
            }
            get
            {
                return cyan;
            }
        }
        public ImGearXMPReal Magenta
        {
            set
            {
                magenta = value;
            }
            get
            {
                return magenta;
            }
        }
        public ImGearXMPReal Yellow
        {
            set
            {
                yellow = value;
            }
            get
            {
                return yellow;
            }
        }
        public ImGearXMPReal Black
        {
            set
            {
                black = value;
            }
            get
            {
                return black;
            }
        }
        public ImGearXMPInteger Red
        {
            set
            {
                red = value;
            }
            get
            {
                return red;
            }
        }
        public ImGearXMPInteger Green
        {
            set
            {
                green = value;
            }
            get
            {
                return green;
            }
        }
        public ImGearXMPInteger Blue
        {
            set
            {
                blue = value;
            }
            get
            {
                return blue;
            }
        }
        public ImGearXMPReal L
        {
            set
            {
                l = value;
            }
            get
            {
                return l;
            }
        }
        public ImGearXMPInteger A
        {
            set
            {
                a = value;
            }
            get
            {
                return a;
            }
        }
        public ImGearXMPInteger B
        {
            set
            {
                b = value;
            }
            get
            {
                return b;
            }
        }

        internal override void SetValueFromString(string value)
        {

        }

        /// <summary>
        /// Hands the qualifier pairs on to the base structure constructor and does no work of its
        /// own.
        /// </summary>
        internal ImGearXMPColorant(NameAndValue[] qualifiers)
            : base(qualifiers)
        {
        }

        /// <summary>
        /// Walks the pairs in order and assigns the field whose name matches. Names that match no
        /// case are ignored, and if a name repeats, the last pair wins. For pairs ("cyan", "0.25")
        /// and ("red", "200"), Cyan becomes 0.25 and Red becomes 200, while other fields keep their
        /// values. The array must not be null, since its Length is read first; an empty array
        /// changes nothing.
        /// </summary>
        internal override void SetValues(NameAndValue[] qualifiers)
        {
            for (int i = 0; i < qualifiers.Length; ++i)
            {
                switch (qualifiers[i].Name)
                {
                    case "swatchName":
                        {
                            // String fields are wrapped by ImGearXMPString.GetXMPString without
                            // being parsed.
                            swatchName = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "mode":
                        {
                            mode = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "type":
                        {
                            type = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "cyan":
                        {
                            // ImGearXMPReal.Parse reads with the invariant culture and returns
                            // null for null or badly formatted text, so a pair such as ("cyan",
                            // "abc") clears Cyan rather than keeping an earlier value.
                            cyan = ImGearXMPReal.Parse(qualifiers[i].Value);
                            break;
                        }
                    case "magenta":
                        {
                            magenta = ImGearXMPReal.Parse(qualifiers[i].Value);
                            break;
                        }
                    case "yellow":
                        {
                            yellow = ImGearXMPReal.Parse(qualifiers[i].Value);
                            break;
                        }
                    case "black":
                        {
                            black = ImGearXMPReal.Parse(qualifiers[i].Value);
                            break;
                        }
                    case "red":
                        {
                            // Red, green and blue are read as integers, unlike the CMYK
                            // components, which are reals.
                            red = ImGearXMPInteger.FromString(qualifiers[i].Value);
                            break;
                        }
                    case "green":
                        {
                            green = ImGearXMPInteger.FromString(qualifiers[i].Value);
                            break;
                        }
                    case "blue":
                        {
                            blue = ImGearXMPInteger.FromString(qualifiers[i].Value);
                            break;
                        }
                    // The Lab names are matched in uppercase, so "L", "A" and "B" must arrive that
                    // way, while every other name here is lowercase or camel case.
                    case "L":
                        {
                            l = ImGearXMPReal.Parse(qualifiers[i].Value);
                            break;
                        }
                    case "A":
                        {
                            a = ImGearXMPInteger.FromString(qualifiers[i].Value);
                            break;
                        }
                    case "B":
                        {
                            b = ImGearXMPInteger.FromString(qualifiers[i].Value);
                            break;
                        }
                }
            }
        }

        /// <summary>
        /// Builds pairs in a fixed order (name, mode, type, CMYK, RGB, then Lab) using exactly the
        /// names SetValues matches, so its output can be read back by SetValues.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> qualifiers = new List<NameAndValue>();
            if (swatchName != null)
                qualifiers.Add(new NameAndValue("swatchName", swatchName.Value.ToString()));
            if (mode != null)
                qualifiers.Add(new NameAndValue("mode", mode.Value.ToString()));
            if (type != null)
                qualifiers.Add(new NameAndValue("type", type.Value.ToString()));
            if (cyan != null)
                qualifiers.Add(new NameAndValue("cyan", cyan.Value.ToString(CultureInfo.InvariantCulture)));
            if (magenta != null)
                qualifiers.Add(new NameAndValue("magenta", magenta.Value.ToString(CultureInfo.InvariantCulture)));
            if (yellow != null)
                qualifiers.Add(new NameAndValue("yellow", yellow.Value.ToString(CultureInfo.InvariantCulture)));
            if (black != null)
                qualifiers.Add(new NameAndValue("black", black.Value.ToString(CultureInfo.InvariantCulture)));
            if (red != null)
                qualifiers.Add(new NameAndValue("red", red.Value.ToString()));
            if (green != null)
                qualifiers.Add(new NameAndValue("green", green.Value.ToString()));
            if (blue != null)
                qualifiers.Add(new NameAndValue("blue", blue.Value.ToString()));
            if (l != null)
                qualifiers.Add(new NameAndValue("L", l.Value.ToString(CultureInfo.InvariantCulture)));
            if (a != null)
                qualifiers.Add(new NameAndValue("A", a.Value.ToString()));
            if (b != null)
                qualifiers.Add(new NameAndValue("B", b.Value.ToString()));
            // With no field set, the method returns null instead of an empty array, so callers
            // must handle null.
            if (qualifiers.Count > 0)
                return qualifiers.ToArray();
            return null;
        }
    }
}
