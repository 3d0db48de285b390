// IHE XDS.b document set messages (ITI-41, ITI-43): the classes generated from their schema, with the members their
// callers use.
using System.Xml.Serialization;
using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.ExternalServiceTypes
{
    /// <summary>One document of a submission: its id (the metadata's document entry id) and its bytes.</summary>
    [XmlType(AnonymousType = true, Namespace = EbXmlNamespaces.XdsB)]
    public partial class ProvideAndRegisterDocumentSetRequestTypeDocument
    {
        [XmlAttribute]
        public string id { get; set; }

        [XmlText(DataType = "base64Binary")]
        public byte[] Value { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.XdsB)]
    public partial class ProvideAndRegisterDocumentSetRequestType
    {
        [XmlElement(Namespace = EbXmlNamespaces.Lcm)]
        public SubmitObjectsRequest SubmitObjectsRequest { get; set; }

        [XmlElement("Document")]
        public ProvideAndRegisterDocumentSetRequestTypeDocument[] Document { get; set; }
    }

    [XmlType(AnonymousType = true, Namespace = EbXmlNamespaces.XdsB)]
    public partial class RetrieveDocumentSetResponseTypeDocumentResponse
    {
        public string HomeCommunityId { get; set; }

        public string RepositoryUniqueId { get; set; }

        public string DocumentUniqueId { get; set; }

        public string mimeType { get; set; }

        /// <summary>On-demand documents: the repository and unique id of the stable document made for this retrieve.</summary>
        public string NewRepositoryUniqueId { get; set; }

        public string NewDocumentUniqueId { get; set; }

        [XmlElement(DataType = "base64Binary")]
        public byte[] Document { get; set; }
    }

    [XmlType(Namespace = EbXmlNamespaces.XdsB)]
    public partial class RetrieveDocumentSetResponseType
    {
        [XmlElement(Namespace = EbXmlNamespaces.Rs)]
        public RegistryResponseType RegistryResponse { get; set; }

        [XmlElement("DocumentResponse")]
        public RetrieveDocumentSetResponseTypeDocumentResponse[] DocumentResponse { get; set; }
    }
}
