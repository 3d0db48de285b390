using System.Xml.Serialization;

// The types of the other annotation XML format that 266's TextToolbarDefault, FontConverter and
// MeasurementTable use; only their text-toolbar class is in the files. Written from those callers and from
// NotateConverter, which names the values it reads (it switches on their names).
namespace ImageGear.ART.NotateXpress.Xml
{
    /// <summary>
    /// A font node: the face name is the node's text; height, weight and the three style flags are kept as
    /// the attribute text (FontConverter parses them).
    /// </summary>
    public class Font
    {
        [XmlAttribute]
        public string Height;
        [XmlAttribute]
        public string Weight;
        [XmlAttribute]
        public string Italic;
        [XmlAttribute]
        public string StrikeOut;
        [XmlAttribute]
        public string UnderLine;
        [XmlText]
        public string Value;
    }

    // Enum values: only uniqueness matters (the XML holds the names), so they are numbered in order.

    /// <summary>The ruler units of MeasurementTable.</summary>
    public enum Measurement
    {
        Inches,
        Feet,
        Yards,
        Miles,
        Micrometers,
        Millimeters,
        Centimeters,
        Decimeters,
        Meters,
        Dekameters,
        Kilometers,
        Pixels,
        Points,
        Twips
    }

    public enum BackStyle
    {
        Opaque,
        Translucent,
        Transparent
    }

    public enum TextJustification
    {
        LeftJustify,
        CenterJustify,
        RightJustify
    }

    /// <summary>
    /// Text angles in tenths of a degree (Item900 is 90 degrees); the XML holds the angle itself.
    /// </summary>
    public enum TextOrientation
    {
        [XmlEnum("0")]
        Item0,
        [XmlEnum("900")]
        Item900,
        [XmlEnum("1800")]
        Item1800,
        [XmlEnum("2700")]
        Item2700
    }

    /// <summary>No file names its values.</summary>
    public enum HatchStyle
    {
    }

    /// <summary>No file names its values.</summary>
    public enum Wang
    {
    }
}
