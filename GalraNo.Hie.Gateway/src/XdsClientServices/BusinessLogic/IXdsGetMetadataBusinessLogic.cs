/*
 * Declares one operation that turns a metadata request and user context into a metadata response.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    public interface IXdsGetMetadataBusinessLogic
    {
        MetadataResponseBo GetMetadata(MetadataRequestBo requestBo, UserContextBo contextBo);
    }
}
