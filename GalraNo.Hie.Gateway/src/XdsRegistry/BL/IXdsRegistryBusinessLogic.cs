/*
 * Declares answering an ebXML ad hoc query request with a stored query response.
 */
using GalraNo.Hie.ExternalServiceTypes;

namespace GalraNo.Hie.Gateway.XdsRegistry.BL
{
    public interface IXdsRegistryBusinessLogic
    {
        DocumentRegistry_RegistryStoredQueryResponse ProcessStoredQuery(ExternalServiceTypes.EbXml.AdhocQueryRequest adhocQueryRequest);
    }
}
