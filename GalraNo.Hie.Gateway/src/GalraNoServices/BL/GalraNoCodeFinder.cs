/*
 * Answers gateway lookups (code cross-references, consent, document existence, on-demand
 * registrations and document content) by delegating each to a helper object that runs against the
 * configured database. Every public method follows the same sequence: InitializeAgentInfo builds a
 * fresh agent context and writes the options that operation needs, the helper is constructed
 * around that context and called, and TearDownAgentInfo disposes the context in a finally block.
 * The context lives in a single instance field, so each call replaces it and then clears it.
 */
namespace GalraNo.Hie.Gateway.GalraNoServices.BL
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using GalraNo.Core;
    using GalraNo.Core.Configuration;
    using GalraNo.Core.Logging;
    using GalraNo.Hie.Configuration;
    using GalraNo.Hie.Configuration.ConfigSections;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.ExternalServiceTypes.GalraNoServices.DataContracts;
    using GalraNo.Hie.Gateway.BusinessObjects;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Model.Tables;
    using GalraNo.Hie.Model.Types;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DTL;

    public class GalraNoCodeFinder : HieGatewayEnvDescriptor, IGalraNoCodeFinder
    {
        /// <summary>
        /// Passed as both the agent name and the agent type when CreateAgentInfo builds the
        /// context.
        /// </summary>
        private const string AgentNameAndType = "GalraNo.Interfaces.Interoperability.GalraNoCodeFinder";

        /// <summary>
        /// Chooses which options InitializeAgentInfo writes before a helper runs; Document and
        /// Registration share one branch.
        /// </summary>
        private enum OperationType
        {
            Code,
            Consent,
            Document,
            Registration
        }

        /// <summary>
        /// Holds a context only for the duration of one public call, and is null again once
        /// TearDownAgentInfo has run.
        /// </summary>
        private AgentInfo agentInfo;

        private readonly DbConfigSection dbConfig;

        /// <summary>
        /// Read only by the Code branch of InitializeAgentInfo, so it must be set before FindCode;
        /// if it is null, reading UserId throws NullReferenceException.
        /// </summary>
        public UserContextBo UserContextBo { get; set; }

        public GalraNoCodeFinder(DbConfigSection dbConfig, IRhioConfigurationResolver rhioConfigurationResolver) : base(rhioConfigurationResolver)
        {
            this.dbConfig = dbConfig;
        }

        /// <summary>
        /// Wraps the incoming code in an NGValue and asks the cross-reference manager for the
        /// matching coding system code of the requested cross-reference type.
        /// </summary>
        public CodingSystemCode FindCode(string galraNoCode, Interfaces.Common.CrossReferenceManager.CrossReferenceType crossReferenceType)
        {
            InitializeAgentInfo(OperationType.Code);

            try
            {
                var xRefMgr = new CrossReferenceManager(agentInfo);
                return xRefMgr.FindCodingSystemCode(new NGValue(galraNoCode), crossReferenceType, true);
            }
            finally
            {
                TearDownAgentInfo();
            }
        }

        /// <summary>
        /// Checks consent against a list of practices, passing the configured external system id
        /// alongside the person and consent type.
        /// </summary>
        public bool HasConsent(List<string> practices, Guid personId, ConsentType consentType)
        {
            InitializeAgentInfo(OperationType.Consent);

            try
            {
                var consentManager = new HieConsentManager(agentInfo);
                return consentManager.PersonHasPracticeConsentEnforcedLocally(practices, personId, RhioConfig.ExternalSystemId, consentType);
            }
            finally
            {
                TearDownAgentInfo();
            }
        }

        /// <summary>
        /// Checks consent for a single enterprise and practice pair, using the same configured
        /// external system id as the list overload.
        /// </summary>
        public bool HasConsent(string enterpriseId, string practiceId, Guid personId, ConsentType consentType)
        {
            InitializeAgentInfo(OperationType.Consent);

            try
            {
                var consentManager = new HieConsentManager(agentInfo);
                return consentManager.HasConsent(enterpriseId, practiceId, personId, RhioConfig.ExternalSystemId, consentType);
            }
            finally
            {
                TearDownAgentInfo();
            }
        }

        public bool DocumentExists(string enterpriseId, string practiceId, Guid personId, byte[] contents)
        {
            InitializeAgentInfo(OperationType.Document);

            try
            {
                // The export object is created with null for its second argument because only its
                // existence check is used here.
                var cda = new CDAExport(agentInfo, null);
                return cda.HieDocumentExists(enterpriseId, practiceId, personId, contents);
            }
            finally
            {
                TearDownAgentInfo();
            }
        }

        public bool RegistrationExists(string documentId, out OnDemandRegistration registration)
        {
            InitializeAgentInfo(OperationType.Registration);

            try
            {
                var collector = new OnDemandRegistrationCollector(agentInfo);
                // The collector fills the out registration parameter itself; this method only
                // passes it through.
                return collector.RegistrationExists(documentId, out registration);
            }
            finally
            {
                TearDownAgentInfo();
            }
        }

        public void GetDocumentContent(string enterpriseId, string practiceId, Guid personId, string registrationUuid, out byte[] contents, out string externalDocumentId, out string externalDocumentUuid)
        {
            // These assignments are needed because C# requires arguments passed by ref to be
            // definitely assigned before the call below.
            contents = null;
            externalDocumentId = string.Empty;
            externalDocumentUuid = string.Empty;

            InitializeAgentInfo(OperationType.Registration);

            try
            {
                var processor = new HieDocumentProcessor(agentInfo);
                processor.GetDocumentContent(enterpriseId, practiceId, personId, registrationUuid, ref contents, ref externalDocumentId, ref externalDocumentUuid);
            }
            finally
            {
                TearDownAgentInfo();
            }
        }

        /// <summary>
        /// Calling this more than once does nothing after the first call, because the field is
        /// nulled after Dispose.
        /// </summary>
        private void TearDownAgentInfo()
        {
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        private void InitializeAgentInfo(OperationType type)
        {
            CreateAgentInfo();

            // Formatting with the invariant culture keeps the id as plain digits (12 becomes "12")
            // before the external system name is looked up.
            var rhioExternalSystemId = RhioConfig.ExternalSystemId.ToString(CultureInfo.InvariantCulture);

            switch (type)
            {
                case OperationType.Code:
                    // Only the code lookup sets cross-reference options: the interface user id,
                    // "Yes" for master list and code cross-reference, and empty values for the two
                    // remaining options.
                    agentInfo.Options["Interface_User_Id"] = new NGValue(UserContextBo.UserId);
                    agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
                    agentInfo.Options["Use_Code_Xref"] = new NGValue("Yes");
                    agentInfo.Options["External_System_Name"] = new NGValue(agentInfo.Lookup.GetExternalSystemName(rhioExternalSystemId));
                    agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
                    agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue("");
                    break;
                case OperationType.Consent:
                    agentInfo.Options["External_System_Name"] = new NGValue(agentInfo.Lookup.GetExternalSystemName(rhioExternalSystemId));
                    break;
                case OperationType.Document:
                case OperationType.Registration:
                    agentInfo.Options["External_System_Name"] = new NGValue(agentInfo.Lookup.GetExternalSystemName(rhioExternalSystemId));
                    break;
                // No declared enum value reaches this branch; only a value cast from an undefined
                // integer would throw here.
                default:
                    throw new Exception(string.Format("Operation type not supported [type={0}]", type));
            }
        }

        private void CreateAgentInfo()
        {
            var options = new GalraNoServicesAgentOptions();

            // The default value of LogWriter is passed as the log writer when the context is
            // built.
            var nullLogWriter = default(LogWriter);

            // The context is created as inbound, XML-formatted and with the Real processing type,
            // using the connection string from the database section given to the constructor.
            agentInfo = new AgentInfo(
                AgentNameAndType,
                AgentNameAndType,
                options,
                dbConfig.ConnectionString,
                nullLogWriter,
                AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.Xml,
                AgentBehaviorInfo.ProcessingTypeEnum.Real);

            // Written after construction so it overrides any query timeout option on the new
            // context.
            const string DbQueryTimeout = "60";
            agentInfo.Options["Database_Query_Timeout"] = new NGValue(DbQueryTimeout);
        }
    }
}
