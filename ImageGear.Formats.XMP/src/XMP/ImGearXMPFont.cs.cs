/*
 * Describes one font as optional fields: name, family, face, type, version and file name as
 * strings, a composite flag as a boolean, and the child font files as a sequence of strings.
 * SetValues assigns the field whose name matches each qualifier pair, parsing the flag and the
 * sequence from text and ignoring other names; a later repeated name overwrites an earlier one.
 * GetValues emits a pair for each non-null field in a fixed order under the same names and returns
 * null when none is set. The properties replace fields directly, with no checks.
 */
using System;
using ImageGear.Core;
using System.Collections.Generic;


namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Represents a font within an XMP DOM.
    /// </summary>
    public class ImGearXMPFont : ImGearXMPStructure
    {
        /// <summary>
        /// Namespace URI and its matching prefix for font fields.
        /// </summary>
        internal const String NsFont = "http://ns.adobe.com/xap/1.0/sType/Font#";
        internal const String PrefixFont = "stFnt";

        private ImGearXMPString fontName;

        private ImGearXMPString fontFamily;

        private ImGearXMPString fontFace;

        private ImGearXMPString fontType;

        private ImGearXMPString versionString;

        private ImGearXMPBoolean composite;

        private ImGearXMPString fontFileName;

        /// <summary>
        /// Child font files are a sequence of strings rather than a single value, so they are
        /// parsed and written as a whole.
        /// </summary>
        private ImGearXMPSeq<ImGearXMPString> childFontFiles;

        /// <summary>
        /// Blank Constructor.
        /// </summary>
        public ImGearXMPFont()
        {
        }
        public ImGearXMPString FontName
        {
            set
            {
                fontName = value;
            }
            get
            {
                return fontName;
            }
        }
        public ImGearXMPString FontFamily
        {
            set
            {
                fontFamily = value;
            }
            get
            {
                return fontFamily;
            }
        }
        public ImGearXMPString FontFace
        {
            set
            {
                fontFace = value;
            }
            get
            {
                return fontFace;
            }
        }
        public ImGearXMPString FontType
        {
            set
            {
                fontType = value;
            }
            get
            {
                return fontType;
            }
        }
        public ImGearXMPString VersionString
        {
            set
            {
                versionString = value;
            }
            get
            {
                return versionString;
            }
        }
        public ImGearXMPBoolean Composite
        {
            set
            {
                composite = value;
            }
            get
            {
                return composite;
            }
        }

        public ImGearXMPString FontFileName
        {
            set
            {
                fontFileName = value;
            }
            get
            {
                return fontFileName;
            }
        }
        public ImGearXMPSeq<ImGearXMPString> ChildFontFiles
        {
            set
            {
                childFontFiles = value;
            }
            get
            {
                return childFontFiles;
            }
        }

        internal override void SetValueFromString(string value)
        {

        }

        /// <summary>
        /// Hands the pairs on to the base structure constructor and adds no work of its own.
        /// </summary>
        internal ImGearXMPFont(NameAndValue[] qualifiers)
            : base(qualifiers)
        {
        }

        /// <summary>
        /// Names are matched exactly and case-sensitively; for pairs ("fontFamily", "Serif") and
        /// ("composite", "True"), only FontFamily and Composite change. The array must not be null,
        /// since its Length is read first.
        /// </summary>
        internal override void SetValues(NameAndValue[] qualifiers)
        {
            for (int i = 0; i < qualifiers.Length; ++i)
            {
                switch (qualifiers[i].Name)
                {
                    case "fontName":
                        {
                            fontName = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "fontFamily":
                        {
                            fontFamily = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "fontFace":
                        {
                            fontFace = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "fontType":
                        {
                            fontType = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "versionString":
                        {
                            versionString = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "composite":
                        {
                            // The composite flag goes through ImGearXMPBoolean.FromString, unlike
                            // the string fields, which are wrapped without parsing.
                            composite = ImGearXMPBoolean.FromString(qualifiers[i].Value);
                            break;
                        }
                    case "fontFileName":
                        {
                            fontFileName = ImGearXMPString.GetXMPString(qualifiers[i].Value);
                            break;
                        }
                    case "childFontFiles":
                        {
                            // The whole qualifier text is handed to
                            // ImGearXMPSeq<ImGearXMPString>.Parse, which builds the sequence.
                            childFontFiles = ImGearXMPSeq<ImGearXMPString>.Parse(qualifiers[i].Value);
                            break;
                        }
                }
            }
        }

        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> qualifiers = new List<NameAndValue>();
            if (fontName != null)
                qualifiers.Add(new NameAndValue("fontName", fontName.Value.ToString()));
            if (fontFamily != null)
                qualifiers.Add(new NameAndValue("fontFamily", fontFamily.Value.ToString()));
            if (fontFace != null)
                qualifiers.Add(new NameAndValue("fontFace", fontFace.Value.ToString()));
            if (fontType != null)
                qualifiers.Add(new NameAndValue("fontType", fontType.Value.ToString()));
            if (versionString != null)
                qualifiers.Add(new NameAndValue("versionString", versionString.Value.ToString()));
            if (composite != null)
                qualifiers.Add(new NameAndValue("composite", composite.Value.ToString()));
            if (fontFileName != null)
                qualifiers.Add(new NameAndValue("fontFileName", fontFileName.Value.ToString()));
            // The sequence is written with its own ToString rather than through a Value property,
            // and SetValues reads that text back with ImGearXMPSeq.Parse.
            if (childFontFiles != null)
                qualifiers.Add(new NameAndValue("childFontFiles", childFontFiles.ToString()));
            // Returns null rather than an empty array when no field is set.
            if (qualifiers.Count > 0)
                return qualifiers.ToArray();
            return null;
        }
    }
}
