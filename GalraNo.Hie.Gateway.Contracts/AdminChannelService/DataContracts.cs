// The HIE gateway admin channel (IHieGatewayConfiguration): request and data contracts, written from the admin site's
// calls with the members they use.
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using GalraNo.Hie.Gateway.Contracts.Configuration;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts
{
    public partial class GetHieConfigurationRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    public partial class SaveConfigurationRequest : IUserContextEnforceable
    {
        public int NewExternalSystemId { get; set; }
        public int OldExternalSystremId { get; set; }
        public UserContextDto UserContext { get; set; }
        public HieConfiguration HieConfiguration { get; set; }
    }
    /// <summary>One RHIO service's settings to check (the admin site's new-RHIO wizard sends one step at a time).</summary>
    [KnownType(typeof(Configuration.Pix.Pix)), KnownType(typeof(Configuration.Xds.Xds)), KnownType(typeof(Audit)),
     KnownType(typeof(GalraNoService)), KnownType(typeof(ContentGeneration))]
    public partial class ValidateConfigurationRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public object HieConfiguration { get; set; }
    }
    public partial class GetDbConfigurationRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    public partial class GetDbConfigurationResponse
    {
        public string ConnectionString { get; set; }
    }
    public partial class SaveDbConfigurationRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string ConnectionString { get; set; }
    }
    public partial class TestDbConfigurationResponse
    {
        public bool IsSuccessful { get; set; }
        public string Message { get; set; }
    }
    public partial class GetLoggerConfigurationRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    public partial class GetLoggerConfigurationResponse
    {
        public Logger HieGatewayLoggerConfiguration { get; set; }
        public AdvancedLoggingOptions AdvancedLoggingOptions { get; set; }
    }
    public partial class SaveLoggerConfigurationRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public Logger HieLoggerConfiguration { get; set; }
        public AdvancedLoggingOptions AdvancedLoggingOptions { get; set; }
    }
    /// <summary>Further logging switches: the network trace and the WCF message log.</summary>
    public partial class AdvancedLoggingOptions
    {
        public bool NetworkLogEnabled { get; set; }
        public bool ServiceLogEnabled { get; set; }
    }
    public partial class GetCertificateRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    public partial class CertificateDto
    {
        public string CertificateName { get; set; }
    }
    public partial class CodeSetDto
    {
        public string Name { get; set; }
        public string ExternalId { get; set; }
    }
    public partial class LoadCCHITTerminologiesRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public int ExternalSystemId { get; set; }
    }
    public partial class PracticeRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    public partial class PracticeDto
    {
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string PracticeName { get; set; }
        public string City { get; set; }
        public string Zip { get; set; }
    }
    public partial class ProviderMasterRequest : IUserContextEnforceable
    {
        public Guid ProviderId { get; set; }
        public int PageSize { get; set; }
        public string SearchPhrase { get; set; }
        public int PageNumber { get; set; }
        public UserContextDto UserContext { get; set; }
    }
    public partial class ProviderDto
    {
        public Guid ProviderId { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string MiddleName { get; set; }
    }
    public partial class ExternalPracticeRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    public partial class ExternalPracticeDto : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string ExternalPracticeId { get; set; }
        public string PracticeName { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public string DeleteIndicator { get; set; }
    }
}

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem
{
    public partial class ExternalSystemsRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    public partial class ExternalSystemDto
    {
        public ExternalSystemAuthDto ExternalSystemAuth { get; set; }
        public ExternalSystemBaseTypeDto ExternalSystemBaseTypeDto { get; set; }
        public int ExternalSystemId { get; set; }
        public int ExternalSystemBaseId { get; set; }
        public ExternalSystemContactInformationDto ExternalSystemContactInformation { get; set; }
        public int Id { get; set; }
        public string Name { get; set; }
    }
}

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule
{
    public partial class HieConsentRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
    }
    /// <summary>One detail of a consent rule (its row of hie_consent_rule_detail).</summary>
    public class HieConsentRuleDetailDto
    {
        public Guid UniqId { get; set; }
        public int RuleId { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
    }

    public partial class HieConsentRuleDto
    {
        public string EnterpriseId { get; set; }
        public string ExternalSystemName { get; set; }
        public string PracticeName { get; set; }
        public List<HieConsentRuleDetailDto> RuleDetails { get; set; }
        public int RuleId { get; set; }
        public string PracticeId { get; set; }
        public string ExternalSystemId { get; set; }
        public string Description { get; set; }
        public string ConsentTypeCode { get; set; }
        public string DefaultEffectCode { get; set; }
        public string EnforceLocalIndicator { get; set; }
        public string LevelCode { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
    }
}

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient
{
    public enum HieRecipientTypeDto { Provider, FreeForm, Practice }
    public enum ReferralRecipientDirection { Inbound, Outbound }
    public partial class HieRecipientDto : IUserContextEnforceable
    {
        public int ExternalSystemId { get; set; }
        public UserContextDto UserContext { get; set; }
        public Guid Id { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public string Email { get; set; }
        public HieRecipientTypeDto RecipientType { get; set; }
    }
    public partial class GetHieRecipientByEmailRequest : IUserContextEnforceable
    {
        public int ExternalSystemId { get; set; }
        public UserContextDto UserContext { get; set; }
        public string EmailAddress { get; set; }
    }
    public partial class DoesReferralRecipientExistRequest : IUserContextEnforceable
    {
        public int ExternalSystemId { get; set; }
        public UserContextDto UserContext { get; set; }
        public string EmailAddress { get; set; }
        public ReferralRecipientDirection Direction { get; set; }
    }
    public partial class EmailCredentialsDto : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public Guid UniqueId { get; set; }
        public Guid EmailId { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string ServerAddress { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
    }
    public partial class InboundReferralRecipientDto : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public Guid UniqueId { get; set; }
        public Guid HieRecipientId { get; set; }
        public string PracticeId { get; set; }
        public Guid ProviderId { get; set; }
        public string DeleteIndicator { get; set; }
    }
    public partial class OutboundReferralRecipientDto : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public Guid UniqueId { get; set; }
        public Guid HieRecipientId { get; set; }
        public string PracticeId { get; set; }
        public Guid? ProviderId { get; set; }
        public string ExternalPracticeId { get; set; }
        public string DeleteIndicator { get; set; }
    }
    public partial class HieReferralRecipientInfoDto
    {
        public Guid HieRecipientId { get; set; }
        public string EmailAddress { get; set; }
        public HieRecipientTypeDto RecipientType { get; set; }
        public string ProviderFirstName { get; set; }
        public string ProviderLastName { get; set; }
        public string Practice { get; set; }
        public string ExternalPractice { get; set; }
    }
    public partial class GetInboundHieReferralRecipientsRequest : IUserContextEnforceable
    {
        public int ExternalSystemId { get; set; }
        public UserContextDto UserContext { get; set; }
    }
    public partial class GetOutboundHieReferralRecipientsRequest : IUserContextEnforceable
    {
        public int ExternalSystemId { get; set; }
        public UserContextDto UserContext { get; set; }
    }
}

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts
{
    /// <summary>The gateway's log settings as the admin channel carries them: the folder of the RHIOs' log files.</summary>
    public partial class Logger
    {
        public string Directory { get; set; }
        public bool DisableLogEncryption { get; set; }
        public GalraNo.Hie.Configuration.ConfigSections.LogFileSize LogFileSize { get; set; }
        public GalraNo.Hie.Configuration.ConfigSections.LogCleanFrequency CleaningFrequency { get; set; }
        public bool LogVerbose { get; set; }
    }
}

namespace GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Gateway.Contracts.DataContracts { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Gateway.Contracts.FileSystem { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Gateway.Contracts.Windows { internal static class NamespaceMarker { } }

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem
{
    /// <summary>The external system's stored key: its check value, the encrypted key and its IV.</summary>
    public class ExternalSystemAuthDto
    {
        public string CrcValue { get; set; }
        public string EncryptedSKeyValue { get; set; }
        public string IV { get; set; }
    }

    public class ExternalSystemBaseTypeDto
    {
        public int VendorTypeId { get; set; }
        public int ExternalSystemBaseTypeId { get; set; }
    }

    public class ExternalSystemContactInformationDto
    {
    }
}
