using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.ConfigSections;

namespace GalraNo.Hie.Gateway.Contracts.Configuration
{
    /// <summary>The SAML security header a RHIO's PIX v3 and XDS calls carry.</summary>
    public partial class Saml
    {
        public bool Enabled { get; set; }

        public bool IncludeSignature { get; set; }

        /// <summary>Seconds before the header expires.</summary>
        public int LifetimeDuration { get; set; }

        public string CertificateName { get; set; }

        public SamlSpec SamlSpec { get; set; }

        public string UserRhio { get; set; }

        public CodeDto UserCategory { get; set; }
    }

    /// <summary>The specification the SAML header follows.</summary>
    public enum SamlSpec
    {
        Nhin,
        Xua
    }

    /// <summary>WS-Addressing headers added to the outgoing SOAP message: a From address, and the To address.</summary>
    public partial class CustomSoapHeader
    {
        public string FromAddress { get; set; }

        public bool UseToAddress { get; set; }
    }

    /// <summary>The Rosetta agents that build and import a RHIO's documents, and the account they run under.</summary>
    public partial class ContentGeneration
    {
        public string QueryDemographicsAgentName { get; set; }
        public string HIEOnDemandRegistrationExportAgentName { get; set; }
        public string FormattingAgent { get; set; }

        public bool EnableImpersonation { get; set; }

        public string ImpersonationUserName { get; set; }

        public string ImpersonationDomain { get; set; }

        public string ImpersonationPassword { get; set; }

        public string HieDocumentImportAgentName { get; set; }

        public string AlertNotificationAgentName { get; set; }
    }

    /// <summary>Where a RHIO's audit messages go.</summary>
    public partial class Audit
    {
        public bool EnabledAdvanceAudit { get; set; }
        public bool Enabled { get; set; }

        public TransportElement Transport { get; set; }
    }

    /// <summary>The GalraNo (Rosetta) service of a RHIO: the code sets its XDS metadata is taken from.</summary>
    public partial class GalraNoService
    {
        public Terminologies Terminologies { get; set; }
    }

    /// <summary>The code sets (by external id) for XDS class, confidentiality and practice setting codes.</summary>
    public partial class Terminologies
    {
        public string ClassCodeSet { get; set; }

        public string ConfidentialityCodeSet { get; set; }

        public string PracticeSettingsCodeSet { get; set; }
    }

    /// <summary>The gateway's XDS recipient settings.</summary>
    public partial class XdsRecipient
    {
        public bool UseAudit { get; set; }
        public bool RetrieveDocumentPropertiesFromCdaHeader { get; set; }
        public bool RetrieveDemographicsFromCCdaContent { get; set; }
        public System.Collections.Generic.List<string> InvalidFormatCodesForRemoval { get; set; }
    }
}

namespace GalraNo.Hie.Gateway.Contracts
{
    /// <summary>A coded value (the SAML header's user category; a patient's race, language, marital status).</summary>
    [DataContract]
    public partial class CodeDto
    {
        public CodeDto()
        {
        }

        public CodeDto(string displayName, string code, string codingScheme)
            : this(displayName, code, codingScheme, null)
        {
        }

        /// <summary>A code with its display name and its coding scheme (the scheme's OID and name).</summary>
        public CodeDto(string displayName, string code, string codingScheme, string codingSchemeName)
        {
            DisplayName = displayName;
            Code = code;
            CodingScheme = codingScheme;
            CodingSchemeName = codingSchemeName;
        }

        [DataMember]
        public string CodingScheme { get; set; }

        [DataMember]
        public string CodingSchemeName { get; set; }
        [DataMember]
        public string Code { get; set; }

        [DataMember]
        public string DisplayName { get; set; }
    }
}
