// ebXML Registry Services 3.0 (query, lifecycle, responses) and the IHE XDS.b document set messages: the classes
// generated from the schemas, with the members their callers use.
using System.Xml.Serialization;

namespace GalraNo.Hie.ExternalServiceTypes.EbXml
{
    [XmlType(Namespace = EbXmlNamespaces.Rs)]
    public partial class RegistryRequestType
    {
        [XmlArrayItem("Slot", IsNullable = false, Namespace = EbXmlNamespaces.Rim)]
        public SlotType1[] RequestSlotList { get; set; }

        [XmlAttribute]
        public string id { get; set; }

        [XmlAttribute]
        public string comment { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rs)]
    public partial class RegistryError
    {
        [XmlText]
        public string Value { get; set; }

        [XmlAttribute]
        public string codeContext { get; set; }

        [XmlAttribute]
        public string errorCode { get; set; }

        [XmlAttribute]
        public string severity { get; set; }

        [XmlAttribute]
        public string location { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Rs)]
    public partial class RegistryErrorList
    {
        [XmlElement("RegistryError")]
        public RegistryError[] RegistryError { get; set; }

        [XmlAttribute]
        public string highestSeverity { get; set; }
    }

    [XmlInclude(typeof(AdhocQueryResponse))]
    [XmlType(Namespace = EbXmlNamespaces.Rs)]
    [XmlRoot("RegistryResponse", Namespace = EbXmlNamespaces.Rs)]
    public partial class RegistryResponseType
    {
        [XmlArrayItem("Slot", IsNullable = false, Namespace = EbXmlNamespaces.Rim)]
        public SlotType1[] ResponseSlotList { get; set; }

        public RegistryErrorList RegistryErrorList { get; set; }

        [XmlAttribute]
        public string status { get; set; }

        [XmlAttribute]
        public string requestId { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.Query)]
    public enum ResponseOptionTypeReturnType
    {
        ObjectRef,
        RegistryObject,
        LeafClass,
        LeafClassWithRepositoryItem
    }

    [XmlType(Namespace = EbXmlNamespaces.Query)]
    public partial class ResponseOptionType
    {
        [XmlAttribute]
        public ResponseOptionTypeReturnType returnType { get; set; }

        [XmlAttribute]
        public bool returnComposedObjects { get; set; }
    }

    [XmlType(AnonymousType = true, Namespace = EbXmlNamespaces.Query)]
    [XmlRoot(Namespace = EbXmlNamespaces.Query)]
    public partial class AdhocQueryRequest : RegistryRequestType
    {
        public ResponseOptionType ResponseOption { get; set; }

        [XmlElement(Namespace = EbXmlNamespaces.Rim)]
        public AdhocQueryType AdhocQuery { get; set; }
    }

    [XmlType(AnonymousType = true, Namespace = EbXmlNamespaces.Query)]
    [XmlRoot(Namespace = EbXmlNamespaces.Query)]
    public partial class AdhocQueryResponse : RegistryResponseType
    {
        [XmlArray(Namespace = EbXmlNamespaces.Rim)]
        [XmlArrayItem("Identifiable", typeof(IdentifiableType), IsNullable = false)]
        [XmlArrayItem("RegistryObject", typeof(RegistryObjectType), IsNullable = false)]
        [XmlArrayItem("ExtrinsicObject", typeof(ExtrinsicObjectType), IsNullable = false)]
        [XmlArrayItem("RegistryPackage", typeof(RegistryPackageType), IsNullable = false)]
        [XmlArrayItem("Classification", typeof(ClassificationType), IsNullable = false)]
        [XmlArrayItem("ExternalIdentifier", typeof(ExternalIdentifierType), IsNullable = false)]
        [XmlArrayItem("Association", typeof(AssociationType1), IsNullable = false)]
        public IdentifiableType[] RegistryObjectList { get; set; }
    }

    [XmlType(AnonymousType = true, Namespace = EbXmlNamespaces.Lcm)]
    [XmlRoot(Namespace = EbXmlNamespaces.Lcm)]
    public partial class SubmitObjectsRequest : RegistryRequestType
    {
        [XmlArray(Namespace = EbXmlNamespaces.Rim)]
        [XmlArrayItem("Identifiable", typeof(IdentifiableType), IsNullable = false)]
        [XmlArrayItem("RegistryObject", typeof(RegistryObjectType), IsNullable = false)]
        [XmlArrayItem("ExtrinsicObject", typeof(ExtrinsicObjectType), IsNullable = false)]
        [XmlArrayItem("RegistryPackage", typeof(RegistryPackageType), IsNullable = false)]
        [XmlArrayItem("Classification", typeof(ClassificationType), IsNullable = false)]
        [XmlArrayItem("ExternalIdentifier", typeof(ExternalIdentifierType), IsNullable = false)]
        [XmlArrayItem("Association", typeof(AssociationType1), IsNullable = false)]
        public IdentifiableType[] RegistryObjectList { get; set; }
    }
}
