using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;
using GalraNo.Hie.Gateway.Contracts.Configuration;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService
{
    /// <summary>
    /// The gateway's admin channel: its configuration (RHIOs, database, logging), the code sets, certificates,
    /// practices and providers it knows, consent rules and referral recipients.
    /// </summary>
    [ServiceContract]
    public interface IHieGatewayConfiguration
    {
        [OperationContract] HieConfiguration GetHieConfiguration(GetHieConfigurationRequest request);
        [OperationContract] void SaveConfiguration(SaveConfigurationRequest request);
        [OperationContract] string ValidateConfiguration(ValidateConfigurationRequest request);
        [OperationContract] GetDbConfigurationResponse GetDbConfiguration(GetDbConfigurationRequest request);
        [OperationContract] void SaveDbConfiguration(SaveDbConfigurationRequest request);
        [OperationContract] TestDbConfigurationResponse TestDbConfiguration(SaveDbConfigurationRequest request);
        [OperationContract] GetLoggerConfigurationResponse GetLoggerConfiguration(GetLoggerConfigurationRequest request);
        [OperationContract] void SaveLoggerConfiguration(SaveLoggerConfigurationRequest request);
        [OperationContract] List<CertificateDto> GetCertificatesFromStore(GetCertificateRequest request);
        [OperationContract] List<CodeSetDto> GetCodeSets(GetHieConfigurationRequest request);
        [OperationContract] void LoadCCHITTerminologies(LoadCCHITTerminologiesRequest request);
        [OperationContract] List<ExternalSystemDto> GetExternalSystems(ExternalSystemsRequest request);
        [OperationContract] List<PracticeDto> GetPracticesInfo(PracticeRequest request);
        [OperationContract] List<ProviderDto> ListAllProviders(ProviderMasterRequest request);
        [OperationContract] List<ExternalPracticeDto> GetExternalPracticeInfo(ExternalPracticeRequest request);
        [OperationContract] void CreateExternalPractice(ExternalPracticeDto practice);
        [OperationContract] List<HieConsentRuleDto> GetHieConsentRules(HieConsentRequest request);
        [OperationContract] HieConsentRuleDto GetHieConsentRuleById(HieConsentRequest request, int id);
        [OperationContract] void AddHieConsentRule(HieConsentRequest request, HieConsentRuleDto rule);
        [OperationContract] void EditHieConsentRule(HieConsentRequest request, HieConsentRuleDto rule);
        [OperationContract] void DeleteHieConsentRule(HieConsentRequest request, int id);
        [OperationContract] HieRecipientDto GetHieRecipientByEmail(GetHieRecipientByEmailRequest request);
        [OperationContract] HieRecipientDto GetHieRecipientById(Guid hieRecipientId);
        [OperationContract] Guid AddHieRecipient(HieRecipientDto recipient);
        [OperationContract] void UpdateHieRecipient(HieRecipientDto recipient);
        [OperationContract] void DeleteHieRecipient(Guid hieRecipientId);
        [OperationContract] bool DoesReferralRecipientExist(DoesReferralRecipientExistRequest request);
        [OperationContract] List<HieReferralRecipientInfoDto> GetInboundReferralRecipients(GetInboundHieReferralRecipientsRequest request);
        [OperationContract] List<HieReferralRecipientInfoDto> GetOutboundReferralRecipients(GetOutboundHieReferralRecipientsRequest request);
        [OperationContract] InboundReferralRecipientDto GetInboundReferralRecipientByEmailId(UserContextDto userContext, Guid hieRecipientId);
        [OperationContract] OutboundReferralRecipientDto GetOutboundReferralRecipientByEmailId(UserContextDto userContext, Guid hieRecipientId);
        [OperationContract] Guid AddInboundReferralRecipient(InboundReferralRecipientDto recipient);
        [OperationContract] void AddOutboundReferralRecipient(OutboundReferralRecipientDto recipient);
        [OperationContract] void UpdateInboundReferralProvider(InboundReferralRecipientDto recipient);
        [OperationContract] void UpdateOutboundReferralProvider(OutboundReferralRecipientDto recipient);
        [OperationContract] void DeleteInboundReferralRecipient(UserContextDto userContext, Guid uniqueId);
        [OperationContract] void DeleteOutboundReferralRecipient(UserContextDto userContext, Guid uniqueId);
        [OperationContract] EmailCredentialsDto GetEmailCredentialByHieRecipientId(UserContextDto userContext, Guid hieRecipientId);
        [OperationContract] void AddEmailCredential(EmailCredentialsDto credentials);
        [OperationContract] void UpdateEmailCredential(EmailCredentialsDto credentials);
        [OperationContract] void DeleteEmailCredential(Guid uniqueId);
    }
}
