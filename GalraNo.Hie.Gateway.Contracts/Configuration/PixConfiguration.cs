using System;
using GalraNo.Hie.Configuration.ConfigSections;

namespace GalraNo.Hie.Gateway.Contracts.Configuration.Pix
{
    /// <summary>A RHIO's patient identity services: HL7 v2 (MLLP) or v3 (SOAP), as Version says.</summary>
    public partial class Pix
    {
        public Hl7Version Version { get; set; }

        public PixV2 V2 { get; set; }

        public PixV3 V3 { get; set; }
    }

    public enum Hl7Version
    {
        V2,
        V3,

        // Values the gateway names that no source gives; only their uniqueness matters.
        Four,
        Version2_4,
        Version3,
        v2005
    }

    /// <summary>The HL7 v2 dialect a RHIO's PIX/PDQ partner speaks; the message mappers branch on it.</summary>
    public enum Hl7V2SubVersion
    {
        // Values the gateway names that no source gives; only their uniqueness matters.
        Hl7,
        Ver23,
        Version2_4,
        V2A
    }

    /// <summary>The ADT event a patient registration sends.</summary>
    public enum AdtEventType
    {
        A28,
        A31,
        A04,
        A08,

        // Values the gateway names that no source gives; only their uniqueness matters.
        Admission,
        BedTransfer,
        AddPatientInformation,
        NameOrIdentifierUpdate
    }

    public partial class PixV2
    {
        public Hl7V2SubVersion Hl7V2SubVersion { get; set; }
        public string ProcessorType { get; set; }

        public bool UseAudit { get; set; }

        public TransportElement PixFeedTransport { get; set; }

        public TransportElement PixQueryTransport { get; set; }

        public TransportElement PdqQueryTransport { get; set; }

        public MessageHeader MessageHeader { get; set; }

        public ApplicationInfo ApplicationInfo { get; set; }

        public string RcpRequestQuantityLimit { get; set; }

        public string QpdMessageQueryName { get; set; }

        public bool UsePersonNbrAsPatientId { get; set; }

        public bool AssigningAuthorityIdTypeInDemographicsFilter { get; set; }

        public bool ThrowOnEmptyExternalId { get; set; }

        public string EmpiDeptCode { get; set; }

        public bool MeditechSendSsn { get; set; }

        public bool QueryIhe { get; set; }

        public bool LogPatientCollection { get; set; }

        public AdtEventType AdtType { get; set; }
    }

    public partial class PixV3
    {
        public ApplicationInfo ApplicationInfo { get; set; }

        public MessageHeader MessageHeader { get; set; }

        public PatientFeed PatientFeed { get; set; }

        public PixQuery PixQuery { get; set; }

        public Pdq Pdq { get; set; }

        public bool UseAudit { get; set; }

        public Saml Saml { get; set; }

        public CustomSoapHeader CustomSoapHeader { get; set; }
    }

    public partial class ApplicationInfo
    {
        public SystemInfo SendingSystem { get; set; }

        public SystemInfo ExternalSystem { get; set; }
    }

    public partial class SystemInfo
    {
        public string Name { get; set; }

        public string Oid { get; set; }
    }

    public partial class MessageHeader
    {
        public HeaderElement Sending { get; set; }

        public HeaderElement Receiving { get; set; }
    }

    public partial class HeaderElement
    {
        public string ApplicationName { get; set; }

        public string Facility { get; set; }
    }

    public partial class PatientFeed
    {
        [System.Xml.Serialization.XmlIgnore]
        public Uri PatientFeedUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("PatientFeedUri")]
        public string PatientFeedUriText
        {
            get { return PatientFeedUri == null ? null : PatientFeedUri.OriginalString; }
            set { PatientFeedUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }
    }

    public partial class PixQuery
    {
        [System.Xml.Serialization.XmlIgnore]
        public Uri PixQueryUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("PixQueryUri")]
        public string PixQueryUriText
        {
            get { return PixQueryUri == null ? null : PixQueryUri.OriginalString; }
            set { PixQueryUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }
    }

    public partial class Pdq
    {
        [System.Xml.Serialization.XmlIgnore]
        public Uri PdqUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("PdqUri")]
        public string PdqUriText
        {
            get { return PdqUri == null ? null : PdqUri.OriginalString; }
            set { PdqUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }
    }
}
