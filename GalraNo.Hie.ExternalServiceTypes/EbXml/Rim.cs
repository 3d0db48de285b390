// ebXML Registry Information Model 3.0 (the XDS.b metadata): the classes generated from the schema, with the
// members their callers use.
using System;
using System.Xml.Serialization;

namespace GalraNo.Hie.ExternalServiceTypes.EbXml
{
    public static class EbXmlNamespaces
    {
        public const string Rim = "urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0";
        public const string Rs = "urn:oasis:names:tc:ebxml-regrep:xsd:rs:3.0";
        public const string Query = "urn:oasis:names:tc:ebxml-regrep:xsd:query:3.0";
        public const string Lcm = "urn:oasis:names:tc:ebxml-regrep:xsd:lcm:3.0";
        public const string XdsB = "urn:ihe:iti:xds-b:2007";
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class ValueListType
    {
        [XmlElement("Value")]
        public string[] Value { get; set; }
    }

    [XmlType("SlotType1", Namespace = EbXmlNamespaces.Rim)]
    public partial class SlotType1
    {
        public ValueListType ValueList { get; set; }

        [XmlAttribute]
        public string name { get; set; }

        [XmlAttribute]
        public string slotType { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class LocalizedStringType
    {
        [XmlAttribute(Namespace = "http://www.w3.org/XML/1998/namespace")]
        public string lang { get; set; }

        [XmlAttribute]
        public string charset { get; set; }

        [XmlAttribute]
        public string value { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class InternationalStringType
    {
        [XmlElement("LocalizedString")]
        public LocalizedStringType[] LocalizedString { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class VersionInfoType
    {
        [XmlAttribute]
        public string versionName { get; set; }

        [XmlAttribute]
        public string comment { get; set; }
    }

    [XmlInclude(typeof(RegistryObjectType))]
    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class IdentifiableType
    {
        [XmlElement("Slot")]
        public SlotType1[] Slot { get; set; }

        [XmlAttribute]
        public string id { get; set; }

        [XmlAttribute]
        public string home { get; set; }
    }

    [XmlInclude(typeof(ExtrinsicObjectType))]
    [XmlInclude(typeof(RegistryPackageType))]
    [XmlInclude(typeof(ClassificationType))]
    [XmlInclude(typeof(ExternalIdentifierType))]
    [XmlInclude(typeof(AssociationType1))]
    [XmlInclude(typeof(AdhocQueryType))]
    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class RegistryObjectType : IdentifiableType
    {
        public InternationalStringType Name { get; set; }

        public InternationalStringType Description { get; set; }

        public VersionInfoType VersionInfo { get; set; }

        [XmlElement("Classification")]
        public ClassificationType[] Classification { get; set; }

        [XmlElement("ExternalIdentifier")]
        public ExternalIdentifierType[] ExternalIdentifier { get; set; }

        [XmlAttribute]
        public string lid { get; set; }

        [XmlAttribute]
        public string objectType { get; set; }

        [XmlAttribute]
        public string status { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class ExtrinsicObjectType : RegistryObjectType
    {
        public VersionInfoType ContentVersionInfo { get; set; }

        [XmlAttribute]
        public string mimeType { get; set; }

        [XmlAttribute]
        public bool isOpaque { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class RegistryPackageType : RegistryObjectType
    {
        [XmlArrayItem("Identifiable", typeof(IdentifiableType), IsNullable = false)]
        [XmlArrayItem("RegistryObject", typeof(RegistryObjectType), IsNullable = false)]
        [XmlArrayItem("ExtrinsicObject", typeof(ExtrinsicObjectType), IsNullable = false)]
        [XmlArrayItem("RegistryPackage", typeof(RegistryPackageType), IsNullable = false)]
        [XmlArrayItem("Classification", typeof(ClassificationType), IsNullable = false)]
        [XmlArrayItem("ExternalIdentifier", typeof(ExternalIdentifierType), IsNullable = false)]
        [XmlArrayItem("Association", typeof(AssociationType1), IsNullable = false)]
        public IdentifiableType[] RegistryObjectList { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class ClassificationType : RegistryObjectType
    {
        [XmlAttribute]
        public string classificationScheme { get; set; }

        [XmlAttribute]
        public string classifiedObject { get; set; }

        [XmlAttribute]
        public string classificationNode { get; set; }

        [XmlAttribute]
        public string nodeRepresentation { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class ExternalIdentifierType : RegistryObjectType
    {
        [XmlAttribute]
        public string registryObject { get; set; }

        [XmlAttribute]
        public string identificationScheme { get; set; }

        [XmlAttribute]
        public string value { get; set; }
    }

    [XmlType("AssociationType1", Namespace = EbXmlNamespaces.Rim)]
    public partial class AssociationType1 : RegistryObjectType
    {
        [XmlAttribute]
        public string associationType { get; set; }

        [XmlAttribute]
        public string sourceObject { get; set; }

        [XmlAttribute]
        public string targetObject { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class QueryExpressionType
    {
        [XmlAttribute]
        public string queryLanguage { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rim)]
    public partial class AdhocQueryType : RegistryObjectType
    {
        public QueryExpressionType QueryExpression { get; set; }
    }
}
