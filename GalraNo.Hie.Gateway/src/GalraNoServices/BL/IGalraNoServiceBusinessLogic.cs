using System;

namespace GalraNo.Hie.Gateway.GalraNoServices.BL
{
    /// <summary>
    /// Channel a stored HIE document arrived through.
    /// </summary>
    public enum HieDocumentSource
    {
        Xds,
        Xdr,
        Xdm,
        File,
        OnDemand
    }

    /// <summary>
    /// Business rules for HIE auditing, direct addresses, referral cross references and MDN
    /// delivery status.
    /// </summary>
    public interface IGalraNoServiceBusinessLogic
    {
        /// <summary>
        /// Audit HIE Transaction Data
        /// </summary>
        /// <param name="bo">HIE Transaction data</param>
        void AuditHieTransaction(HieTransactionAuditBo bo);

        /// <summary>
        /// Get Provider Id associated with user. The provider Id is retrived from the Sign On table.
        /// </summary>
        /// <param name="userId">User to get provider id for</param>
        /// <returns>Provider Id for given user id. Returns Empty guid if provider id is not found.</returns>
        Guid GetProviderIdForUser(int userId);

        /// <summary>
        /// Resolves a provider from an NPI number.
        /// </summary>
        Guid GetProviderIdForNpi(string npi);

        string GetDirectAddressForInboundProvider(string practiceId, Guid providerId, int externalSystemId);

        /// <summary>
        /// Resolves the direct address of a provider at an external practice within one external
        /// system.
        /// </summary>
        string GetDirectAddressForOutboundProvider(Guid providerId, string externalPracticeId, int externalSystemId);

        string GetDirectAddressForOutboundExternalPractice(string externalPracticeId, int externalSystemId); 

        Contracts.GalraNoServices.DataContracts.OutboundReferralRecipientInfoDto GetOutboundDetailsFromEmail(string emailId, int externalSystemId);
       
        /// <summary>
        /// Links a template referral order to the external and message ids in one external system.
        /// </summary>
        void SetTemplateReferralCrossReferenceId(int externalSystemId, Guid orderId, string externalId, string messageId, int userId);

        /// <summary>
        /// Set the direcet MDN status for a template referral
        /// </summary>  
        void SetTemplateReferralStatus(Guid orderId, Contracts.GalraNoServices.DataContracts.MdnStatus mdnStatus, int userId);       

        /// <summary>
        /// Set the direcet MDN status for the message package
        /// </summary> 
        void SetDeliveryHieSubSetStatus(string transactionId, Guid packageId, Contracts.GalraNoServices.DataContracts.MdnStatus mdnStatus, bool failedIfNoSuccess, string coments, int userId);

        /// <summary>
        /// Creates and packages message content for a submission set and returns the new package
        /// id.
        /// </summary>
        Guid CreateAndPackageMessageContentForSubmissionSet(string mdnSequenceId,
                                                                  string submissionSetId,
                                                                  Guid templateReferralId,
                                                                  int userId,
                                                                  Guid personId,
                                                                  string practiceId,
                                                                  string enterpriseId,
                                                                  Guid cqmProviderId);

        /// <summary>
        /// Returns the current MDN status for a delivery sequence.
        /// </summary>
        Contracts.GalraNoServices.DataContracts.MdnStatus GetDeliveryHieStatus(string sequenceId);
    }
}
