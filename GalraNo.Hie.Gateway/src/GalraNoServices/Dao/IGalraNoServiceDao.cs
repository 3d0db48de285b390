using System;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices.BL;

namespace GalraNo.Hie.Gateway.GalraNoServices.Dao
{
    /// <summary>
    /// Persistence for HIE audits, direct addresses, referral cross references and MDN delivery
    /// records.
    /// </summary>
    public interface IGalraNoServiceDao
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

        string GetDirectAddressForOutboundProvider(Guid providerId, string externalPracticeId, int externalSystemId);
        
        string GetDirectAddressForOutboundExternalPractice(string externalPracticeId, int externalSystemId);     
        
        /// <summary>
        /// Returns whether the cross reference was stored.
        /// </summary>
        bool SetTemplateReferralCrossReferenceId(int externalSystemId, Guid orderId, string externalId, string externalId2, int userId);
 
        /// <summary>
        /// Looks up the outbound recipient details registered for an email address within one
        /// external system.
        /// </summary>
        OutboundReferralRecipientInfoDto GetOutboundDetailsFromEmail(string emailId, int externalSystemId);

        /// <summary>
        /// Set the direcet MDN status for a template referral
        /// </summary>  
        bool SetTemplateReferralStatus(Guid orderId, MdnStatus mdnStatus, string mdnStatusDesc, int userId);
        
        /// <summary>
        /// Set the direcet MDN status for a hie document during the package sequence lifecycle. If the sequence record doesn't exist a new one is created.
        /// </summary> 
        void SetDeliveryHieDocumentStatus(string sequenceId, string status, string coments, int userId);

        /// <summary>
        /// Set the direcet MDN status for a hie document during the notification lifecycle. If the package record doesn't exist a new one is created.
        /// </summary> 
        void SetDeliveryHieDocumentStatus(Guid packageId, string status, string coments, int userId);
      
        /// <summary>
        /// Checks whether the given status is already the latest one for the sequence, so
        /// duplicates can be avoided.
        /// </summary>
        bool DoesLatestStatusExist(string sequenceId, string status);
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
        /// Returns the most recent status recorded for the delivery sequence.
        /// </summary>
        string GetLatestDeliveryStatus(string sequenceId);

        /// <summary>
        /// Maps a message package to its order.
        /// </summary>
        Guid GetOrderIdForMsgPackage(Guid packageId);

        /// <summary>
        /// Same lookup keyed by the transaction id instead of the package id.
        /// </summary>
        Guid GetOrderIdForMsgPackage(string transactionId);        
    }
}
