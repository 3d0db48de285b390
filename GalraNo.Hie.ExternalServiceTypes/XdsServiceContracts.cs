// The IHE XDS.b registry and repository web services (DocumentRegistry_PortType, DocumentRepository_PortType): the
// message and service contracts generated from their WSDL, with the operations their callers use.
using System.ServiceModel;
using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.ExternalServiceTypes
{
    [MessageContract(IsWrapped = false)]
    public partial class DocumentRegistry_RegistryStoredQueryRequest
    {
        [MessageBodyMember(Namespace = EbXmlNamespaces.Query, Order = 0)]
        public AdhocQueryRequest AdhocQueryRequest;

        public DocumentRegistry_RegistryStoredQueryRequest()
        {
        }

        public DocumentRegistry_RegistryStoredQueryRequest(AdhocQueryRequest adhocQueryRequest)
        {
            AdhocQueryRequest = adhocQueryRequest;
        }
    }

    [MessageContract(IsWrapped = false)]
    public partial class DocumentRegistry_RegistryStoredQueryResponse
    {
        [MessageBodyMember(Namespace = EbXmlNamespaces.Query, Order = 0)]
        public AdhocQueryResponse AdhocQueryResponse;

        public DocumentRegistry_RegistryStoredQueryResponse()
        {
        }

        public DocumentRegistry_RegistryStoredQueryResponse(AdhocQueryResponse adhocQueryResponse)
        {
            AdhocQueryResponse = adhocQueryResponse;
        }
    }

    [MessageContract(IsWrapped = false)]
    public partial class DocumentRegistry_RegisterDocumentSetbRequest
    {
        [MessageBodyMember(Namespace = EbXmlNamespaces.Lcm, Order = 0)]
        public SubmitObjectsRequest SubmitObjectsRequest;

        public DocumentRegistry_RegisterDocumentSetbRequest()
        {
        }

        public DocumentRegistry_RegisterDocumentSetbRequest(SubmitObjectsRequest submitObjectsRequest)
        {
            SubmitObjectsRequest = submitObjectsRequest;
        }
    }

    [MessageContract(IsWrapped = false)]
    public partial class DocumentRegistry_RegisterDocumentSetbResponse
    {
        [MessageBodyMember(Namespace = EbXmlNamespaces.Rs, Order = 0)]
        public RegistryResponseType RegistryResponse;

        public DocumentRegistry_RegisterDocumentSetbResponse()
        {
        }

        public DocumentRegistry_RegisterDocumentSetbResponse(RegistryResponseType registryResponse)
        {
            RegistryResponse = registryResponse;
        }
    }

    [MessageContract(IsWrapped = false)]
    public partial class DocumentRepository_ProvideAndRegisterDocumentSetbRequest
    {
        [MessageBodyMember(Namespace = EbXmlNamespaces.XdsB, Order = 0)]
        public ProvideAndRegisterDocumentSetRequestType ProvideAndRegisterDocumentSetRequest;

        public DocumentRepository_ProvideAndRegisterDocumentSetbRequest()
        {
        }

        public DocumentRepository_ProvideAndRegisterDocumentSetbRequest(ProvideAndRegisterDocumentSetRequestType provideAndRegisterDocumentSetRequest)
        {
            ProvideAndRegisterDocumentSetRequest = provideAndRegisterDocumentSetRequest;
        }
    }

    [MessageContract(IsWrapped = false)]
    public partial class DocumentRepository_ProvideAndRegisterDocumentSetbResponse
    {
        [MessageBodyMember(Namespace = EbXmlNamespaces.Rs, Order = 0)]
        public RegistryResponseType RegistryResponse;

        public DocumentRepository_ProvideAndRegisterDocumentSetbResponse()
        {
        }

        public DocumentRepository_ProvideAndRegisterDocumentSetbResponse(RegistryResponseType registryResponse)
        {
            RegistryResponse = registryResponse;
        }
    }

    [MessageContract(IsWrapped = false)]
    public partial class DocumentRepository_RetrieveDocumentSetResponse
    {
        [MessageBodyMember(Namespace = EbXmlNamespaces.XdsB, Order = 0)]
        public RetrieveDocumentSetResponseType RetrieveDocumentSetResponse;

        public DocumentRepository_RetrieveDocumentSetResponse()
        {
        }

        public DocumentRepository_RetrieveDocumentSetResponse(RetrieveDocumentSetResponseType retrieveDocumentSetResponse)
        {
            RetrieveDocumentSetResponse = retrieveDocumentSetResponse;
        }
    }

    /// <summary>The XDS.b document registry: stored query (ITI-18) and register document set (ITI-42).</summary>
    [ServiceContract(Namespace = EbXmlNamespaces.XdsB, ConfigurationName = "DocumentRegistry_PortType")]
    [XmlSerializerFormat]
    public interface DocumentRegistry_PortType
    {
        [XmlSerializerFormat]
        [OperationContract(Action = "urn:ihe:iti:2007:RegistryStoredQuery", ReplyAction = "urn:ihe:iti:2007:RegistryStoredQueryResponse")]
        DocumentRegistry_RegistryStoredQueryResponse DocumentRegistry_RegistryStoredQuery(DocumentRegistry_RegistryStoredQueryRequest request);
    }

    /// <summary>The XDS.b document repository: provide and register document set (ITI-41).</summary>
    [ServiceContract(Namespace = EbXmlNamespaces.XdsB, ConfigurationName = "DocumentRepository_PortType")]
    [XmlSerializerFormat]
    public interface DocumentRepository_PortType
    {
        [XmlSerializerFormat]
        [OperationContract(Action = "urn:ihe:iti:2007:ProvideAndRegisterDocumentSet-b", ReplyAction = "urn:ihe:iti:2007:ProvideAndRegisterDocumentSet-bResponse")]
        DocumentRepository_ProvideAndRegisterDocumentSetbResponse DocumentRepository_ProvideAndRegisterDocumentSetb(DocumentRepository_ProvideAndRegisterDocumentSetbRequest request);

        /// <summary>Retrieve document set (ITI-43).</summary>
        [XmlSerializerFormat]
        [OperationContract(Action = "urn:ihe:iti:2007:RetrieveDocumentSet", ReplyAction = "urn:ihe:iti:2007:RetrieveDocumentSetResponse")]
        DocumentRepository_RetrieveDocumentSetResponse DocumentRepository_RetrieveDocumentSet(DocumentRepository_RetrieveDocumentSetRequest request);
    }
}
