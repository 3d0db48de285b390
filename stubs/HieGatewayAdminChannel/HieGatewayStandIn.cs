// Stand-in for the HIE gateway's admin channel (IHieGatewayConfiguration) and discovery service (part 251, not built):
// it keeps in memory what it is sent (configuration, database and logging settings, consent rules, external practices,
// referral recipients, e-mail credentials) and answers from that; certificates come from this machine's store and
// settings are checked by the configuration validator (part 079), as the gateway does. It has no database: code sets,
// external systems, practices and providers come back empty.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using System.ServiceModel;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;

namespace HieGatewayAdminChannel
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single, IncludeExceptionDetailInFaults = true)]
    public class HieGatewayStandIn : IHieGatewayConfiguration, IHieGatewayDiscoveryService
    {
        private HieConfiguration configuration = new HieConfiguration { Rhios = new List<Rhio>() };
        private string connectionString;
        private Logger logger = new Logger();
        private AdvancedLoggingOptions advancedLogging = new AdvancedLoggingOptions();
        private readonly List<HieConsentRuleDto> consentRules = new List<HieConsentRuleDto>();
        private readonly List<ExternalPracticeDto> externalPractices = new List<ExternalPracticeDto>();
        private readonly List<HieRecipientDto> recipients = new List<HieRecipientDto>();
        private readonly List<InboundReferralRecipientDto> inbound = new List<InboundReferralRecipientDto>();
        private readonly List<OutboundReferralRecipientDto> outbound = new List<OutboundReferralRecipientDto>();
        private readonly List<EmailCredentialsDto> credentials = new List<EmailCredentialsDto>();

        // Configuration, database and logging settings.

        public HieConfiguration GetHieConfiguration(GetHieConfigurationRequest request)
        {
            return configuration;
        }

        public void SaveConfiguration(SaveConfigurationRequest request)
        {
            configuration = request.HieConfiguration;
        }

        public string ValidateConfiguration(ValidateConfigurationRequest request)
        {
            return string.Join(";", new ConfigValidator().Validate(request.HieConfiguration)
                .Select(e => string.Format("{0} configuration is invalid. {1}", e.PropertyName, e.Error)).ToArray());
        }

        public GetDbConfigurationResponse GetDbConfiguration(GetDbConfigurationRequest request)
        {
            return new GetDbConfigurationResponse { ConnectionString = connectionString };
        }

        public void SaveDbConfiguration(SaveDbConfigurationRequest request)
        {
            connectionString = request.ConnectionString;
        }

        public TestDbConfigurationResponse TestDbConfiguration(SaveDbConfigurationRequest request)
        {
            try
            {
                using (var connection = new SqlConnection(request.ConnectionString))
                {
                    connection.Open();
                }
                return new TestDbConfigurationResponse { IsSuccessful = true };
            }
            catch (Exception e)
            {
                return new TestDbConfigurationResponse { IsSuccessful = false, Message = e.Message };
            }
        }

        public GetLoggerConfigurationResponse GetLoggerConfiguration(GetLoggerConfigurationRequest request)
        {
            return new GetLoggerConfigurationResponse { HieGatewayLoggerConfiguration = logger, AdvancedLoggingOptions = advancedLogging };
        }

        public void SaveLoggerConfiguration(SaveLoggerConfigurationRequest request)
        {
            logger = request.HieLoggerConfiguration;
            advancedLogging = request.AdvancedLoggingOptions;
        }

        // What the gateway knows of this machine and of the practices.

        public List<CertificateDto> GetCertificatesFromStore(GetCertificateRequest request)
        {
            var store = new X509Store(StoreName.My, StoreLocation.LocalMachine);
            store.Open(OpenFlags.ReadOnly);
            try
            {
                return store.Certificates.Cast<X509Certificate2>()
                    .Where(c => c.HasPrivateKey && DateTime.Now >= c.NotBefore && DateTime.Now <= c.NotAfter)
                    .Select(c => new CertificateDto { CertificateName = c.GetNameInfo(X509NameType.SimpleName, false) })
                    .OrderBy(c => c.CertificateName)
                    .ToList();
            }
            finally
            {
                store.Close();
            }
        }

        public List<CodeSetDto> GetCodeSets(GetHieConfigurationRequest request)
        {
            return new List<CodeSetDto>();
        }

        public void LoadCCHITTerminologies(LoadCCHITTerminologiesRequest request)
        {
        }

        public List<ExternalSystemDto> GetExternalSystems(ExternalSystemsRequest request)
        {
            return new List<ExternalSystemDto>();
        }

        public List<PracticeDto> GetPracticesInfo(PracticeRequest request)
        {
            return new List<PracticeDto>();
        }

        public List<ProviderDto> ListAllProviders(ProviderMasterRequest request)
        {
            return new List<ProviderDto>();
        }

        public List<ExternalPracticeDto> GetExternalPracticeInfo(ExternalPracticeRequest request)
        {
            return externalPractices.Where(p => p.DeleteIndicator != "Y").ToList();
        }

        public void CreateExternalPractice(ExternalPracticeDto practice)
        {
            practice.ExternalPracticeId = (externalPractices.Count + 1).ToString();
            externalPractices.Add(practice);
        }

        // Consent rules.

        public List<HieConsentRuleDto> GetHieConsentRules(HieConsentRequest request)
        {
            return consentRules;
        }

        public HieConsentRuleDto GetHieConsentRuleById(HieConsentRequest request, int id)
        {
            return consentRules.FirstOrDefault(r => r.RuleId == id);
        }

        public void AddHieConsentRule(HieConsentRequest request, HieConsentRuleDto rule)
        {
            rule.RuleId = consentRules.Count == 0 ? 1 : consentRules.Max(r => r.RuleId) + 1;
            consentRules.Add(rule);
        }

        public void EditHieConsentRule(HieConsentRequest request, HieConsentRuleDto rule)
        {
            consentRules.RemoveAll(r => r.RuleId == rule.RuleId);
            consentRules.Add(rule);
        }

        public void DeleteHieConsentRule(HieConsentRequest request, int id)
        {
            consentRules.RemoveAll(r => r.RuleId == id);
        }

        // Referral recipients and their e-mail credentials.

        public HieRecipientDto GetHieRecipientByEmail(GetHieRecipientByEmailRequest request)
        {
            return recipients.FirstOrDefault(r => string.Equals(r.Email, request.EmailAddress, StringComparison.OrdinalIgnoreCase));
        }

        public HieRecipientDto GetHieRecipientById(Guid hieRecipientId)
        {
            return recipients.FirstOrDefault(r => r.Id == hieRecipientId);
        }

        public Guid AddHieRecipient(HieRecipientDto recipient)
        {
            recipient.Id = Guid.NewGuid();
            recipients.Add(recipient);
            return recipient.Id;
        }

        public void UpdateHieRecipient(HieRecipientDto recipient)
        {
            recipients.RemoveAll(r => r.Id == recipient.Id);
            recipients.Add(recipient);
        }

        public void DeleteHieRecipient(Guid hieRecipientId)
        {
            recipients.RemoveAll(r => r.Id == hieRecipientId);
        }

        public bool DoesReferralRecipientExist(DoesReferralRecipientExistRequest request)
        {
            var recipient = GetHieRecipientByEmail(new GetHieRecipientByEmailRequest { EmailAddress = request.EmailAddress });
            if (recipient == null)
            {
                return false;
            }
            return request.Direction == ReferralRecipientDirection.Inbound
                ? inbound.Any(r => r.HieRecipientId == recipient.Id && r.DeleteIndicator != "Y")
                : outbound.Any(r => r.HieRecipientId == recipient.Id && r.DeleteIndicator != "Y");
        }

        public List<HieReferralRecipientInfoDto> GetInboundReferralRecipients(GetInboundHieReferralRecipientsRequest request)
        {
            return inbound.Where(r => r.DeleteIndicator != "Y").Select(r => Info(r.HieRecipientId, r.PracticeId, null)).ToList();
        }

        public List<HieReferralRecipientInfoDto> GetOutboundReferralRecipients(GetOutboundHieReferralRecipientsRequest request)
        {
            return outbound.Where(r => r.DeleteIndicator != "Y").Select(r => Info(r.HieRecipientId, r.PracticeId, r.ExternalPracticeId)).ToList();
        }

        private HieReferralRecipientInfoDto Info(Guid hieRecipientId, string practiceId, string externalPracticeId)
        {
            var recipient = GetHieRecipientById(hieRecipientId) ?? new HieRecipientDto { Id = hieRecipientId };
            var externalPractice = externalPractices.FirstOrDefault(p => p.ExternalPracticeId == externalPracticeId);
            return new HieReferralRecipientInfoDto
            {
                HieRecipientId = hieRecipientId,
                EmailAddress = recipient.Email,
                RecipientType = recipient.RecipientType,
                Practice = practiceId,
                ExternalPractice = externalPractice == null ? externalPracticeId : externalPractice.PracticeName
            };
        }

        public InboundReferralRecipientDto GetInboundReferralRecipientByEmailId(UserContextDto userContext, Guid hieRecipientId)
        {
            return inbound.FirstOrDefault(r => r.HieRecipientId == hieRecipientId);
        }

        public OutboundReferralRecipientDto GetOutboundReferralRecipientByEmailId(UserContextDto userContext, Guid hieRecipientId)
        {
            return outbound.FirstOrDefault(r => r.HieRecipientId == hieRecipientId);
        }

        public Guid AddInboundReferralRecipient(InboundReferralRecipientDto recipient)
        {
            recipient.UniqueId = Guid.NewGuid();
            inbound.Add(recipient);
            return recipient.UniqueId;
        }

        public void AddOutboundReferralRecipient(OutboundReferralRecipientDto recipient)
        {
            recipient.UniqueId = Guid.NewGuid();
            outbound.Add(recipient);
        }

        public void UpdateInboundReferralProvider(InboundReferralRecipientDto recipient)
        {
            inbound.RemoveAll(r => r.UniqueId == recipient.UniqueId);
            inbound.Add(recipient);
        }

        public void UpdateOutboundReferralProvider(OutboundReferralRecipientDto recipient)
        {
            outbound.RemoveAll(r => r.UniqueId == recipient.UniqueId);
            outbound.Add(recipient);
        }

        public void DeleteInboundReferralRecipient(UserContextDto userContext, Guid uniqueId)
        {
            inbound.Where(r => r.UniqueId == uniqueId).ToList().ForEach(r => r.DeleteIndicator = "Y");
        }

        public void DeleteOutboundReferralRecipient(UserContextDto userContext, Guid uniqueId)
        {
            outbound.Where(r => r.UniqueId == uniqueId).ToList().ForEach(r => r.DeleteIndicator = "Y");
        }

        public EmailCredentialsDto GetEmailCredentialByHieRecipientId(UserContextDto userContext, Guid hieRecipientId)
        {
            return credentials.FirstOrDefault(c => c.EmailId == hieRecipientId);
        }

        public void AddEmailCredential(EmailCredentialsDto credential)
        {
            credential.UniqueId = Guid.NewGuid();
            credentials.Add(credential);
        }

        public void UpdateEmailCredential(EmailCredentialsDto credential)
        {
            credentials.RemoveAll(c => c.UniqueId == credential.UniqueId);
            credentials.Add(credential);
        }

        public void DeleteEmailCredential(Guid uniqueId)
        {
            credentials.RemoveAll(c => c.UniqueId == uniqueId);
        }

        // Discovery.

        public GetRhiosInfoResponse GetRhiosInfo(GetRhiosInfoRequest request)
        {
            var ids = request.ExternalSystemIdList ?? new List<int>();
            return new GetRhiosInfoResponse(ServiceStatus.Success, configuration.Rhios
                .Where(r => ids.Count == 0 || ids.Contains(r.ExternalSystemId))
                .Select(r => new RhioInfoDto { ExternalSystemId = r.ExternalSystemId, Name = r.Id, IsDefault = r.IsDefault, DirectProject = r.DirectProject, Consent = r.Consent ?? true })
                .ToList());
        }

        public GetServiceInfoResponse GetServiceInfo(GetServiceInfoRequest request)
        {
            return new GetServiceInfoResponse(ServiceStatus.Error, "The gateway's services are not served here.");
        }

        public GetAllServiceInfosResponse GetAllServiceInfos(GetAllServiceInfosRequest request)
        {
            return new GetAllServiceInfosResponse(ServiceStatus.Success, new Dictionary<GalraNoServiceEnum, ServiceInfoDto>());
        }

        public string GetHieGatewayVersion()
        {
            return typeof(HieGatewayStandIn).Assembly.GetName().Version.ToString();
        }
    }
}
