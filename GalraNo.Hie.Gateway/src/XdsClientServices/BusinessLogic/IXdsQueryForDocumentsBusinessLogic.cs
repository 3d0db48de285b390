/*
 * Declares four document queries that all return QueryForAvailableDocumentsResponseBo, so callers
 * handle find, get, association and related results alike.
 */
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    public interface IXdsQueryForDocumentsBusinessLogic
    {
        /// <summary>
        /// Only the find query takes a DomainPatientIdBo beside its request; the other three rely
        /// on the request and user context alone.
        /// </summary>
        QueryForAvailableDocumentsResponseBo FindAvailableDocuments(FindDocumentsQueryRequestBo request, UserContextBo userContext, DomainPatientIdBo domainPatientId);
        QueryForAvailableDocumentsResponseBo GetDocuments(GetDocumentsQueryRequestBo request, UserContextBo userContext);
        QueryForAvailableDocumentsResponseBo GetDocumentsAndAssociations(RetreiveDocumentMetadataRequestBo request, UserContextBo userContext);
        QueryForAvailableDocumentsResponseBo GetRelatedDocuments(RetrieveRelatedDocumentMetadataRequestBo request, UserContextBo userContext);
    }
}
