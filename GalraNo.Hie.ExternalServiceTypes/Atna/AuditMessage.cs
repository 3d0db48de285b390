using System;
using System.Xml.Serialization;

// The audit message of RFC 3881 as the IHE ATNA profile sends it (DICOM PS3.15 audit message
// schema), in the element, attribute and code names of that schema.
namespace GalraNo.Hie.ExternalServiceTypes
{
    [XmlRoot("AuditMessage", Namespace = "", IsNullable = false)]
    public class AuditMessage
    {
        public EventIdentificationType EventIdentification { get; set; }

        [XmlElement("ActiveParticipant")]
        public AuditMessageActiveParticipant[] ActiveParticipant { get; set; }

        [XmlElement("AuditSourceIdentification")]
        public AuditSourceIdentificationType[] AuditSourceIdentification { get; set; }

        [XmlElement("ParticipantObjectIdentification")]
        public ParticipantObjectIdentificationType[] ParticipantObjectIdentification { get; set; }
    }

    /// <summary>A code, the system it comes from and its display name.</summary>
    public class CodedValueType
    {
        [XmlAttribute]
        public string code { get; set; }

        [XmlAttribute]
        public string codeSystemName { get; set; }

        [XmlAttribute]
        public string displayName { get; set; }

        [XmlAttribute]
        public string originalText { get; set; }
    }

    public enum EventIdentificationTypeEventActionCode
    {
        C,
        R,
        U,
        D,
        E
    }

    public enum EventIdentificationTypeEventOutcomeIndicator
    {
        [XmlEnum("0")] Item0,
        [XmlEnum("4")] Item4,
        [XmlEnum("8")] Item8,
        [XmlEnum("12")] Item12
    }

    public class EventIdentificationType
    {
        public CodedValueType EventID { get; set; }

        [XmlElement("EventTypeCode")]
        public CodedValueType[] EventTypeCode { get; set; }

        [XmlAttribute]
        public EventIdentificationTypeEventActionCode EventActionCode { get; set; }

        [XmlIgnore]
        public bool EventActionCodeSpecified { get; set; }

        [XmlAttribute]
        public DateTime EventDateTime { get; set; }

        [XmlAttribute]
        public EventIdentificationTypeEventOutcomeIndicator EventOutcomeIndicator { get; set; }
    }

    /// <summary>How the network access point is named: 1 machine name, 2 IP address, 3 telephone number.</summary>
    public enum AuditMessageActiveParticipantNetworkAccessPointTypeCode
    {
        [XmlEnum("1")] Item1,
        [XmlEnum("2")] Item2,
        [XmlEnum("3")] Item3
    }

    public class ActiveParticipantType
    {
        [XmlElement("RoleIDCode")]
        public CodedValueType[] RoleIDCode { get; set; }

        [XmlAttribute]
        public string UserID { get; set; }

        [XmlAttribute]
        public string AlternativeUserID { get; set; }

        [XmlAttribute]
        public string UserName { get; set; }

        [XmlAttribute]
        public bool UserIsRequestor { get; set; }

        [XmlAttribute]
        public string NetworkAccessPointID { get; set; }

        [XmlAttribute]
        public AuditMessageActiveParticipantNetworkAccessPointTypeCode NetworkAccessPointTypeCode { get; set; }

        [XmlIgnore]
        public bool NetworkAccessPointTypeCodeSpecified { get; set; }
    }

    public class AuditMessageActiveParticipant : ActiveParticipantType
    {
    }

    public class AuditSourceIdentificationType
    {
        [XmlElement("AuditSourceTypeCode")]
        public CodedValueType[] AuditSourceTypeCode { get; set; }

        [XmlAttribute]
        public string AuditEnterpriseSiteID { get; set; }

        [XmlAttribute]
        public string AuditSourceID { get; set; }
    }

    /// <summary>1 person, 2 system object, 3 organization, 4 other.</summary>
    public enum ParticipantObjectIdentificationTypeParticipantObjectTypeCode
    {
        [XmlEnum("1")] Item1 = 1,
        [XmlEnum("2")] Item2 = 2,
        [XmlEnum("3")] Item3 = 3,
        [XmlEnum("4")] Item4 = 4
    }

    /// <summary>The role of the object in the event (RFC 3881 5.5.2): 1 patient, 3 report, 20 job, 24 query and so on.</summary>
    public enum ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole
    {
        [XmlEnum("1")] Item1 = 1,
        [XmlEnum("2")] Item2 = 2,
        [XmlEnum("3")] Item3 = 3,
        [XmlEnum("4")] Item4 = 4,
        [XmlEnum("5")] Item5 = 5,
        [XmlEnum("6")] Item6 = 6,
        [XmlEnum("7")] Item7 = 7,
        [XmlEnum("8")] Item8 = 8,
        [XmlEnum("9")] Item9 = 9,
        [XmlEnum("10")] Item10 = 10,
        [XmlEnum("11")] Item11 = 11,
        [XmlEnum("12")] Item12 = 12,
        [XmlEnum("13")] Item13 = 13,
        [XmlEnum("14")] Item14 = 14,
        [XmlEnum("15")] Item15 = 15,
        [XmlEnum("16")] Item16 = 16,
        [XmlEnum("17")] Item17 = 17,
        [XmlEnum("18")] Item18 = 18,
        [XmlEnum("19")] Item19 = 19,
        [XmlEnum("20")] Item20 = 20,
        [XmlEnum("21")] Item21 = 21,
        [XmlEnum("22")] Item22 = 22,
        [XmlEnum("23")] Item23 = 23,
        [XmlEnum("24")] Item24 = 24
    }

    public enum ItemChoiceType1
    {
        ParticipantObjectName,
        ParticipantObjectQuery
    }

    public class TypeValuePairType
    {
        [XmlAttribute]
        public string type { get; set; }

        [XmlAttribute(DataType = "base64Binary")]
        public byte[] value { get; set; }
    }

    public class ParticipantObjectIdentificationType
    {
        public CodedValueType ParticipantObjectIDTypeCode { get; set; }

        /// <summary>The object's name (a string) or its query (bytes), as ItemElementName says.</summary>
        [XmlElement("ParticipantObjectName", typeof(string))]
        [XmlElement("ParticipantObjectQuery", typeof(byte[]), DataType = "base64Binary")]
        [XmlChoiceIdentifier("ItemElementName")]
        public object Item { get; set; }

        [XmlIgnore]
        public ItemChoiceType1 ItemElementName { get; set; }

        [XmlElement("ParticipantObjectDetail")]
        public TypeValuePairType[] ParticipantObjectDetail { get; set; }

        [XmlAttribute]
        public string ParticipantObjectID { get; set; }

        [XmlAttribute]
        public ParticipantObjectIdentificationTypeParticipantObjectTypeCode ParticipantObjectTypeCode { get; set; }

        [XmlIgnore]
        public bool ParticipantObjectTypeCodeSpecified { get; set; }

        [XmlAttribute]
        public ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole ParticipantObjectTypeCodeRole { get; set; }

        [XmlIgnore]
        public bool ParticipantObjectTypeCodeRoleSpecified { get; set; }
    }
}
