/*
 * Declares a single operation that maps a document retrieval request and user context to a
 * retrieval response.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    public interface IXdsRetrieveDocumentBusinessLogic
    {
        RetrieveDocumentResponseBo RetrieveDocument(RetrieveDocumentRequestBo requestBo, UserContextBo contextBo);
    }
}
