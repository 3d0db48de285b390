/*
 * Holds the default settings for a text toolbar as plain public fields that XmlSerializer maps
 * onto XML attributes. Each value-type attribute is paired with an XmlIgnore'd "Specified" flag,
 * so the serializer writes that attribute only when its flag is true, and sets the flag when it
 * reads the attribute. Color strings have no flag and are left out when null.
 */
using System.Drawing;
using ImageGear.ART;

namespace ImageGear.ART.NotateXpress.Xml
{
    #region NotateXpressAnnotationsPageTextToolbarDefault

    /// <summary>
    /// Annotations Text Toolbar default class.
    /// </summary>
    public class NotateXpressAnnotationsPageTextToolbarDefault
    {
        /// <summary>
        /// These two fields start as null and carry no serialization attributes.
        /// </summary>
        public Font TextToolbarDefaultFont = null;
        public string TextToolbarDefaultString = null;

        [System.Xml.Serialization.XmlAttribute]
        public string PenColor;
        [System.Xml.Serialization.XmlAttribute]
        public string TextColor;
        [System.Xml.Serialization.XmlAttribute]
        public string BackColor;
        /// <summary>
        /// PenWidth is kept as a string mapped to the xs:integer schema type, because XmlSerializer
        /// allows the "integer" data type only on string members; the text is written exactly as
        /// stored.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute(DataType = "integer")]
        public string PenWidth;
        /// <summary>
        /// HighlightBack is written only if HighlightBackSpecified is true, so a false flag leaves
        /// the attribute out even when HighlightBack is true; every later bool/enum pair works the
        /// same way.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public bool HighlightBack;
        [System.Xml.Serialization.XmlIgnore]
        public bool HighlightBackSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public BackStyle BackStyle;
        [System.Xml.Serialization.XmlIgnore]
        public bool BackStyleSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool Locked;
        [System.Xml.Serialization.XmlIgnore]
        public bool LockedSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool Visible;
        [System.Xml.Serialization.XmlIgnore]
        public bool VisibleSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool ShowHandles;
        [System.Xml.Serialization.XmlIgnore]
        public bool ShowHandlesSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool Moveable;
        [System.Xml.Serialization.XmlIgnore]
        public bool MoveableSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public TextOrientation TextOrientation;
        [System.Xml.Serialization.XmlIgnore]
        public bool TextOrientationSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool Selected;
        [System.Xml.Serialization.XmlIgnore]
        public bool SelectedSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool Sizeable;
        [System.Xml.Serialization.XmlIgnore]
        public bool SizeableSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool TextLocked;
        [System.Xml.Serialization.XmlIgnore]
        public bool TextLockedSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public HatchStyle HatchStyle;
        [System.Xml.Serialization.XmlIgnore]
        public bool HatchStyleSpecified;
        /// <summary>
        /// HatchColor has no Specified partner, so its presence depends only on being non-null.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string HatchColor;
        [System.Xml.Serialization.XmlAttribute]
        public TextJustification TextJustification;
        [System.Xml.Serialization.XmlIgnore]
        public bool TextJustificationSpecified;
        [System.Xml.Serialization.XmlAttribute]
        public bool Fixed;
        [System.Xml.Serialization.XmlIgnore]
        public bool FixedSpecified;
        /// <summary>
        /// The attribute takes its name from the field, WangType, not from its type, Wang.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public Wang WangType;
        [System.Xml.Serialization.XmlIgnore]
        public bool WangTypeSpecified;
    }
    #endregion
}
