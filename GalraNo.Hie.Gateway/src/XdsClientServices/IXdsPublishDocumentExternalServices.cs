/*
 * Declares three calls that send a SubmissionSetBo to a repository or registry, each paired with
 * an audit call that records whether it succeeded.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public interface IXdsPublishDocumentExternalServices
    {
        ProvideAndRegisterResponseBo ProvideAndRegisterToRepository(SubmissionSetBo submissionSetBo, UserContextBo userContextBo);
        RegistryResponseBo RegisterOnDemandToRegistry(SubmissionSetBo submissionSetBo, UserContextBo userContextBo);
        RegistryResponseBo UpdateDocumentSetToRegistry(SubmissionSetBo submissionSetBo, UserContextBo userContextBo);
        
        /// <summary>
        /// Only the provide-and-register audit also takes a direct flag, beside the success flag
        /// that all three audits share.
        /// </summary>
        void AuditProvideAndRegister(SubmissionSetBo submissionSetBo, bool wasSuccessful, bool direct, UserContextBo userContextBo);
        void AuditRegisterOnDemand(SubmissionSetBo submissionSetBo, bool wasSuccessful, UserContextBo userContextBo);
        void AuditUpdateDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful, UserContextBo userContextBo);
    }

   
}
