namespace GalraNo.Hie.Gateway.AdminChannel
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Core.Wcf;
    using GalraNo.Hie.Gateway.Behaviors;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;

    /// <summary>
    /// The admin channel's operations in the form that the admin site calls them (ids as arguments, lists of the
    /// admin site's DTOs), each passed to the gateway's own operation of that name.
    /// </summary>
    public partial class HieGatewayConfiguration
    {
        HieRecipientDto IHieGatewayConfiguration.GetHieRecipientById(Guid hieRecipientId)
        {
            return GetHieRecipientById(new CrudReferralRecipientRequest { CrudId = hieRecipientId });
        }

        void IHieGatewayConfiguration.DeleteHieRecipient(Guid hieRecipientId)
        {
            DeleteHieRecipient(new CrudReferralRecipientRequest { CrudId = hieRecipientId });
        }

        InboundReferralRecipientDto IHieGatewayConfiguration.GetInboundReferralRecipientByEmailId(UserContextDto userContext, Guid hieRecipientId)
        {
            return GetInboundReferralRecipientByEmailId(new CrudReferralRecipientRequest { UserContext = userContext, CrudId = hieRecipientId });
        }

        OutboundReferralRecipientDto IHieGatewayConfiguration.GetOutboundReferralRecipientByEmailId(UserContextDto userContext, Guid hieRecipientId)
        {
            return GetOutboundReferralRecipientByEmailId(new CrudReferralRecipientRequest { UserContext = userContext, CrudId = hieRecipientId });
        }

        void IHieGatewayConfiguration.DeleteInboundReferralRecipient(UserContextDto userContext, Guid uniqueId)
        {
            DeleteInboundReferralRecipient(new CrudReferralRecipientRequest { UserContext = userContext, CrudId = uniqueId });
        }

        void IHieGatewayConfiguration.DeleteOutboundReferralRecipient(UserContextDto userContext, Guid uniqueId)
        {
            DeleteOutboundReferralRecipient(new CrudReferralRecipientRequest { UserContext = userContext, CrudId = uniqueId });
        }

        EmailCredentialsDto IHieGatewayConfiguration.GetEmailCredentialByHieRecipientId(UserContextDto userContext, Guid hieRecipientId)
        {
            return GetEmailCredentialByHieRecipientId(new CrudReferralRecipientRequest { UserContext = userContext, CrudId = hieRecipientId });
        }

        void IHieGatewayConfiguration.DeleteEmailCredential(Guid uniqueId)
        {
            DeleteEmailCredential(new CrudReferralRecipientRequest { CrudId = uniqueId });
        }

        void IHieGatewayConfiguration.AddEmailCredential(EmailCredentialsDto credentials)
        {
            AddEmailCredential(credentials);
        }

        void IHieGatewayConfiguration.AddOutboundReferralRecipient(OutboundReferralRecipientDto recipient)
        {
            AddOutboundReferralRecipient(recipient);
        }

        void IHieGatewayConfiguration.AddHieConsentRule(HieConsentRequest request, HieConsentRuleDto rule)
        {
            AddHieConsentRule(request, rule);
        }

        List<CertificateDto> IHieGatewayConfiguration.GetCertificatesFromStore(GetCertificateRequest request)
        {
            return GetCertificatesFromStore(request).Select(c => new CertificateDto { CertificateName = c.CertificateName }).ToList();
        }

        List<ProviderDto> IHieGatewayConfiguration.ListAllProviders(ProviderMasterRequest request)
        {
            return ListAllProviders(request)
                .Select(p => new ProviderDto { ProviderId = p.ProviderId, FirstName = p.FirstName, LastName = p.LastName, MiddleName = p.MiddleName })
                .ToList();
        }

        List<HieReferralRecipientInfoDto> IHieGatewayConfiguration.GetInboundReferralRecipients(GetInboundHieReferralRecipientsRequest request)
        {
            return GetInboundReferralRecipients(request)
                .Select(r => new HieReferralRecipientInfoDto
                {
                    HieRecipientId = r.HieRecipientId,
                    EmailAddress = r.EmailAddress,
                    RecipientType = r.RecipientType,
                    ProviderFirstName = r.ProviderFirstName,
                    ProviderLastName = r.ProviderLastName,
                    Practice = r.Practice,
                    ExternalPractice = r.ExternalPractice
                })
                .ToList();
        }

        List<HieReferralRecipientInfoDto> IHieGatewayConfiguration.GetOutboundReferralRecipients(GetOutboundHieReferralRecipientsRequest request)
        {
            return GetOutboundReferralRecipients(request)
                .Select(r => new HieReferralRecipientInfoDto
                {
                    HieRecipientId = r.HieRecipientId,
                    EmailAddress = r.EmailAddress,
                    RecipientType = r.RecipientType,
                    ProviderFirstName = r.ProviderFirstName,
                    ProviderLastName = r.ProviderLastName,
                    Practice = r.Practice,
                    ExternalPractice = r.ExternalPractice
                })
                .ToList();
        }

        /// <summary>The code sets of the gateway's database (code_set).</summary>
        [HieGatewayRequestValidation]
        public List<CodeSetDto> GetCodeSets(GetHieConfigurationRequest request)
        {
            try
            {
                using (var context = new System.Data.Linq.DataContext(dbProvider.LoadConfiguration().ConnectionString))
                {
                    return context.GetTable<Db.CodeSet>()
                        .Select(c => new CodeSetDto { Name = c.Name, ExternalId = c.ExternalId })
                        .ToList();
                }
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>Runs the CCHIT terminologies script for the external system.</summary>
        [HieGatewayRequestValidation]
        public void LoadCCHITTerminologies(LoadCCHITTerminologiesRequest request)
        {
            try
            {
                new HieSqlScriptRunner(dbProvider.LoadConfiguration().ConnectionString).RunCchitComplianceScript(request.ExternalSystemId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }
    }
}
