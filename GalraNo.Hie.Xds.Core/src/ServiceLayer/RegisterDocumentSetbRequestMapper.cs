/*
 * Wraps the submit-objects request that SubmitObjectsRequestMapper builds from a submission set in
 * a registry register request. No document content is attached, and this mapper does no null check
 * of its own.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class RegisterDocumentSetbRequestMapper :
        IMapper<SubmissionSetBo, DocumentRegistry_RegisterDocumentSetbRequest>
    {

        private readonly SubmitObjectsRequestMapper submitObjectsRequestMapper = new SubmitObjectsRequestMapper();

        public DocumentRegistry_RegisterDocumentSetbRequest Map(SubmissionSetBo submissionSetBo)
        {
            return new DocumentRegistry_RegisterDocumentSetbRequest
                {
                    SubmitObjectsRequest = submitObjectsRequestMapper.Map(submissionSetBo)
                };
        }
    }
}
