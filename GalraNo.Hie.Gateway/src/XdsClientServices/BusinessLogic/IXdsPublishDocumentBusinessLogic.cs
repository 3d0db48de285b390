/*
 * Declares publishing, registration, update and snapshot publishing of a SubmissionSetBo, each
 * returning its own response type.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    public interface IXdsPublishDocumentBusinessLogic
    {
        PublishDocumentResponseBo Publish(SubmissionSetBo submissionSetBo, UserContextBo userContext);
        /// <summary>
        /// Takes no user context and returns nothing, so any defaults are written onto the
        /// submission set passed in.
        /// </summary>
        void SetSubmissionSetDefaults(SubmissionSetBo submissionSetBo);
        RegistryResponseBo Register(SubmissionSetBo submissionSetBo, UserContextBo userContextBo);
        RegistryResponseBo Update(SubmissionSetBo submissionSetBo, UserContextBo userContextBo);
        ProvideAndRegisterResponseBo PublishSnapShot(SubmissionSetBo submissionSetBo, UserContextBo userContext);
    }
}
