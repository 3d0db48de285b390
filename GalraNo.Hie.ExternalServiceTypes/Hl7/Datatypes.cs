// HL7 v3 data types (datatypes-base): the classes generated from the schema, with the members their callers use.
using System;

namespace GalraNo.Hie.ExternalServiceTypes.Hl7
{
    public abstract partial class ANY
    {
        public string nullFlavor { get; set; }
    }

    /// <summary>Instance identifier: an OID (root) and an id within it (extension).</summary>
    public partial class II : ANY
    {
        public string root { get; set; }
        public string extension { get; set; }
        public string assigningAuthorityName { get; set; }
    }

    public partial class BIN : ANY
    {
        public string[] Text { get; set; }
    }

    public partial class ED : BIN
    {
    }

    /// <summary>Character string: its text.</summary>
    public partial class ST : ED
    {
    }

    public partial class CD : ANY
    {
        public string code { get; set; }
        public string codeSystem { get; set; }
        public string codeSystemName { get; set; }
        public string displayName { get; set; }
    }

    public partial class CE : CD
    {
    }

    public partial class CV : CE
    {
    }

    public partial class CS : CV
    {
    }

    public abstract partial class QTY : ANY
    {
    }

    /// <summary>Point in time, as HL7 TS text (yyyyMMddHHmmss...).</summary>
    public partial class TS : QTY
    {
        public string value { get; set; }
    }

    public partial class INT : QTY
    {
        public string value { get; set; }
    }

    public partial class BL : ANY
    {
        public bool value { get; set; }
        public bool valueSpecified { get; set; }
    }

    public partial class URL : ANY
    {
        public string value { get; set; }
    }

    /// <summary>Telecommunication address ("tel:", "mailto:") with its use codes.</summary>
    public partial class TEL : URL
    {
        public string[] use { get; set; }
    }

    /// <summary>Entity name: its parts (given, family, prefix, suffix).</summary>
    public partial class EN : ANY
    {
        public ENXP[] Items { get; set; }
        public string[] Text { get; set; }
        public string[] use { get; set; }
    }

    public partial class PN : EN
    {
    }

    public partial class ON : EN
    {
    }

    public partial class ENXP : ST
    {
        public string partType { get; set; }
    }

    public partial class enfamily : ENXP
    {
    }

    public partial class engiven : ENXP
    {
    }

    public partial class enprefix : ENXP
    {
    }

    public partial class ensuffix : ENXP
    {
    }

    /// <summary>Postal address: its parts and use codes.</summary>
    public partial class AD : ANY
    {
        public ADXP[] Items { get; set; }
        public string[] use { get; set; }
    }

    public partial class ADXP : ST
    {
    }

    public partial class adxpstreetAddressLine : ADXP
    {
    }

    public partial class adxpcity : ADXP
    {
    }

    public partial class adxpstate : ADXP
    {
    }

    public partial class adxppostalCode : ADXP
    {
    }

    public partial class adxpcounty : ADXP
    {
    }

    public partial class adxpcountry : ADXP
    {
    }
}
