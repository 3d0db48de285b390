using System.ServiceModel;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    /// <summary>
    /// The registry transactions the gateway sends its on-demand and update submissions by: register on-demand document
    /// entry (ITI-61) and update document set (ITI-57). Both carry a submit-objects request and answer with a registry
    /// response, as register document set-b does.
    /// </summary>
    [ServiceContract(Namespace = EbXmlNamespaces.XdsB, ConfigurationName = "DocumentRegistryUpdate_PortType")]
    [XmlSerializerFormat]
    public interface DocumentRegistryUpdate_PortType
    {
        [XmlSerializerFormat]
        [OperationContract(Action = "urn:ihe:iti:2010:RegisterOnDemandDocumentEntry", ReplyAction = "urn:ihe:iti:2010:RegisterOnDemandDocumentEntryResponse")]
        DocumentRegistry_RegisterDocumentSetbResponse DocumentRegistry_RegisterOnDemandDocumentEntry(DocumentRegistry_RegisterDocumentSetbRequest request);

        [XmlSerializerFormat]
        [OperationContract(Action = "urn:ihe:iti:2010:UpdateDocumentSet", ReplyAction = "urn:ihe:iti:2010:UpdateDocumentSetResponse")]
        DocumentRegistry_RegisterDocumentSetbResponse DocumentRegistry_UpdateDocumentSet(DocumentRegistry_RegisterDocumentSetbRequest request);
    }
}
