/*
 * Declares data access for referral work: provider master records, inbound and outbound referral
 * recipients tied to an external system id, HIE recipients with their email credentials, and local
 * and external practices. Records are keyed by Guid, and most add methods return the new record's
 * Guid. Recipients can be read by email id, by HIE recipient id, or by address plus external
 * system id. Existence checks take the same address and external system pair that the add methods'
 * records belong to.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;

namespace GalraNo.Hie.Gateway.AdminChannel.ReferralDao
{
    public interface IReferralRecipientDao
    {
        List<ProviderMasterDto> GetAllProviders();
        /// <summary>
        /// Paged overload of the provider listing; startPageNo and pageSize pick one page instead
        /// of the full list.
        /// </summary>
        List<ProviderMasterDto> GetAllProviders(int startPageNo, int pageSize);
        ProviderMasterDto GetProviderInfo(Guid providerGuid);

        /// <summary>
        /// Returns the Guid of the stored recipient, which the get, update and delete methods below
        /// then use.
        /// </summary>
        Guid AddInboundReferralRecipient(InboundReferralRecipientDto recipient);
        InboundReferralRecipientDto GetInboundReferralRecipientByEmailId(Guid emailId);
        void UpdateInboundReferralRecipient(InboundReferralRecipientDto inboundReferralRecipientDto);
        void DeleteInboundReferralRecipient(Guid inboundReferralRecipientId);
        /// <summary>
        /// Listing is scoped to one external system id, so recipients under other systems are left
        /// out.
        /// </summary>
        List<InboundReferralRecipientInfoDto> GetAllInboundReferralRecipients(int externalSystemId);

        OutboundReferralRecipientDto GetOutboundReferralRecipientByEmailId(Guid emailId);
        Guid AddOutboundReferralRecipient(OutboundReferralRecipientDto recipient);
        void UpdateOutboundReferralRecipient(OutboundReferralRecipientDto outboundReferralRecipientDto);
        void DeleteOutboundReferralRecipient(Guid outboundReferralRecipientId);
        List<OutboundReferralRecipientInfoDto> GetAllOutboundReferralRecipients(int externalSystemId);

        Guid AddHieRecipient(HieRecipientDto hieRecipientDto);
        void UpdateHieRecipient(HieRecipientDto hieRecipientDto);
        HieRecipientDto GetHieRecipient(Guid hieRecipientId);

        /// <summary>
        /// Email credentials belong to an HIE recipient and are read back by that recipient's id,
        /// not by their own id.
        /// </summary>
        Guid AddEmailCredential(EmailCredentialsDto emailCredentialsDto);
        void UpdateEmailCredential(EmailCredentialsDto emailCredentialsDto);
        EmailCredentialsDto GetEmailCredentialByHieRecipientId(Guid hieRecipientId);
        void DeleteEmailCredential(Guid emailCredentialId);

        List<ExternalPracticeDto> GetExternalPractices();
        List<PracticeDto> GetAllPractices();
        PracticeDto GetPractice(string practiceId);
        /// <summary>
        /// Unlike the recipient add methods, practice adds return nothing; practices are read back
        /// by their string practice id.
        /// </summary>
        void AddPractice(PracticeDto practiceDto);
        void UpdatePractice(PracticeDto practiceDto);
        void AddExternalPractice(ExternalPracticeDto practiceDto);
        void UpdateExternalPractice(ExternalPracticeDto practiceDto);
        /// <summary>
        /// Returns one page of matches for the phrase, and passes the full match count back through
        /// the out parameter total so callers can page.
        /// </summary>
        IEnumerable<ProviderMasterDto> SearchProviers(string searchPhrase, int pageNumber, int pageSize, Guid ProviderId, out int total);

        bool DoesHieRecipientExist(Guid emailId);
        void DeleteHieRecipient(Guid id);
        /// <summary>
        /// Existence is tested for an address within one external system, so the same address under
        /// another system id is a separate case.
        /// </summary>
        bool DoesOutboundReferralRecipientExist(string emailAddress, int externalSystemId);
        List<HieRecipientDto> GetAllHieRecipients();
        bool DoesInboundReferralRecipientExist(string emailAddress, int externalSystemId);
        /// <summary>
        /// Looks up an HIE recipient by address within one external system, matching the key the
        /// existence checks use.
        /// </summary>
        HieRecipientDto GetHieRecipientByEmail(string emailAddress, int externalSystemId); 

        /// <summary>
        /// Changes all referral recepients assosiated with the old external system
        /// to be asosiated to the new external system
        /// </summary>
        /// <param name="oldExternalSystremId"></param>
        /// <param name="newExternalSystemId"></param>
        void ChangeReferalRecepientsExternalSystem(int oldExternalSystremId, int newExternalSystemId);
    }
}
