/*
 * Serves the gateway's admin-channel operations, as one part of a partial class. Most public
 * operations carry HieGatewayRequestValidation and call either a DAO or the configuration
 * provider. On failure they log the exception and throw what
 * HandleFaultException.ThrowFaultException returns. The gateway configuration passes through
 * configProvider: it is masked before saving, and on the main read it is unmasked after log paths
 * and consent defaults are filled in. Logging settings are split between that configuration and
 * the diagnostics sections of web.config, which are edited in place as XML. Several DAOs are built
 * per call from dbProvider's settings; the referral, affinity code, CRR and enterprise preference
 * DAOs are injected once.
 */
namespace GalraNo.Hie.Gateway.AdminChannel
{
    using System;
	using System.Collections.Generic;
	using System.Data.SqlClient;
	using System.IO;
    using System.Linq;
    using System.Security.Cryptography.X509Certificates;
	using System.ServiceModel;
	using System.Xml.Linq;
    using System.Xml.XPath;

    using GalraNo.Hie.Configuration;
	using GalraNo.Hie.Configuration.ConfigProviders;
	using GalraNo.Hie.Configuration.ConfigSections;
	using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Core.Logging;
    using GalraNo.Hie.Core.Wcf;
    using GalraNo.Hie.Gateway.AdminChannel.Crr;
    using GalraNo.Hie.Gateway.AdminChannel.EnterprisePref;
    using GalraNo.Hie.Gateway.AdminChannel.ReferralDao;
    using GalraNo.Hie.Gateway.AdminChannel.XdsCode;
    using GalraNo.Hie.Gateway.Behaviors;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ConfigurationOptions;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.CodeTable;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.MasterList;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.XdsCode;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.Agent;
    using GalraNo.Hie.Gateway.Contracts.Configuration;
	using GalraNo.Hie.Audit;
    using GalraNo.Hie.ExternalServiceTypes;
    using AdminChannel.ConfigurationOptions;
    using AdminChannel.ExternalSystem;
    using System.ServiceModel.Activation;
    using GalraNo.Shared.UserSecurity;
    using GalraNo.Hie.Gateway.Contracts.AdminChannelService.AutoCcdImport;
    using GalraNo.Hie.Gateway.AdminChannel.AutoCcdImport;

	[LoggableBehavior(HieGatewayInstanceNames.InstanceName, LogFramework.Symphonia)]
    public partial class HieGatewayConfiguration : HieGatewayEnvDescriptor, IHieGatewayConfiguration
    {
        /// <summary>
        /// File name joined onto the logger directory by SetServiceLevelLoggingOptions to form the
        /// path of the System.ServiceModel shared listener written into web.config.
        /// </summary>
        private const string ServiceLogFileName = "HIEGateway.svclog";

        /// <summary>
        /// File name joined onto the logger directory by SetNetworkLoggingOptions to form the path
        /// of the System.Net shared listener written into web.config.
        /// </summary>
        private const string NetworkLogFileName = "network.HIEGateway.log";

        /// <summary>
        /// Loads and saves the whole HieConfiguration. Writers here load first and change the
        /// loaded copy before saving, so fields the request does not carry keep their stored
        /// values.
        /// </summary>
        private readonly GalraNo.Hie.Configuration.HieConfigProvider<HieConfiguration> configProvider;

        /// <summary>
        /// Source of the database settings. Its LoadConfiguration result is handed to each DAO
        /// built per call, and its connection string is read and replaced by the Db configuration
        /// operations.
        /// </summary>
        private readonly DbConfigProvider dbProvider;

        /// <summary>
        /// Mask runs on the object before SaveConfiguration stores it, and UnMask runs on the
        /// result in GetHieConfiguration. The logger load and save paths call neither.
        /// </summary>
        private readonly IDataMasker<HieConfiguration> dataMasker;

        /// <summary>
        /// Consulted only by ValidateConfiguration; it returns error entries whose PropertyName and
        /// Error are formatted into the result string.
        /// </summary>
        private readonly IConfigValidator configValidator;

        /// <summary>
        /// Used only by CrrReportCodes, which passes its paging arguments straight through.
        /// </summary>
        private readonly ICrrDao crrDao;

        /// <summary>
        /// Backs the provider, practice, HIE recipient, email credential and inbound/outbound
        /// referral recipient operations. SaveConfiguration also calls it when the external system
        /// id changes.
        /// </summary>
        private readonly IReferralRecipientDao referralRecipientServiceDao;

        /// <summary>
        /// Backs the affinity domain code read, add, update, delete and bulk load operations.
        /// </summary>
        private readonly IAffinityDomainCodeDao affinityDomainCodeDao;

	    /// <summary>
	    /// Called from DoAdvancedAudit, and only after the default rhio reports advanced audit as
	    /// enabled.
	    /// </summary>
	    private readonly IAdvancedAudit advancedAudit;

        /// <summary>
        /// Used only by GetEnterprisePref.
        /// </summary>
        private readonly IEnterprisePrefDao enterprisePrefDao;

        /// <summary>
        /// configurationResolver goes to the HieGatewayEnvDescriptor base. Each of the six null
        /// checks throws ArgumentNullException naming its parameter before any field is assigned,
        /// so a rejected call leaves no partly built instance.
        /// </summary>
        public HieGatewayConfiguration(
            HieConfigProvider<HieConfiguration> configProvider,
            DbConfigProvider dbProvider,
            IDataMasker<HieConfiguration> dataMasker,
            IConfigValidator configValidator,
            ICrrDao crrDao,
            IReferralRecipientDao referralRecipientServiceDao,
            IAffinityDomainCodeDao affinityDomainCodeDao,
            IRhioConfigurationResolver configurationResolver,
			IAdvancedAudit advancedAudit,
            IEnterprisePrefDao enterprisePrefDao)
            : base(configurationResolver)
        {
            if (configProvider == null) { throw new ArgumentNullException("configProvider"); }
            if (dataMasker == null) { throw new ArgumentNullException("dataMasker"); }
            if (configValidator == null) { throw new ArgumentNullException("configValidator"); }
            if (crrDao == null) { throw new ArgumentNullException("crrDao"); }
            if (advancedAudit == null) { throw new ArgumentNullException("advancedAudit"); }
            if (enterprisePrefDao == null) { throw new ArgumentNullException("enterprisePrefDao"); }

            this.configProvider = configProvider;
            this.dbProvider = dbProvider;
            this.dataMasker = dataMasker;
            this.configValidator = configValidator;
            this.crrDao = crrDao;
            this.advancedAudit = advancedAudit;
            this.referralRecipientServiceDao = referralRecipientServiceDao;
            this.affinityDomainCodeDao = affinityDomainCodeDao;
            this.enterprisePrefDao = enterprisePrefDao;
        }

        /// <summary>
        /// Returns the stored configuration prepared for display. It loads, rewrites each rhio's
        /// LogFilePath from the logger directory, turns missing consent into true, then unmasks.
        /// Because of the rewrite, a LogFilePath held in storage is never what the caller sees.
        /// </summary>
        [HieGatewayRequestValidation]
        public HieConfiguration GetHieConfiguration(GetHieConfigurationRequest request)
        {
            if (request == null) { throw new ArgumentNullException("request"); }

            var hieConfig = configProvider.Load();
            OverrideEachRhioLogFilePath(hieConfig);
            defaultUnknownConsentConfig(hieConfig);
            // The unmasked result of dataMasker is returned rather than hieConfig itself, so
            // callers get whatever object UnMask produces.
            return dataMasker.UnMask(hieConfig);
        }

        /// <summary>
        /// request.UserContext is dereferenced here, before DoAdvancedAudit's try block, so a null
        /// request or user context throws instead of being logged and swallowed. The entry is
        /// recorded as a configuration update against the context's CqmProviderId.
        /// </summary>
        [HieGatewayRequestValidation]
	    public void AuditEncryptionStatusChanged(AdvancedAuditRequest request)
	    {
            DoAdvancedAudit(request.UserContext, request.Message, Interfaces.Common.HieGatewayOperation.HieGatewayConfigurationUpdate, request.UserContext.CqmProviderId);
		}

        /// <summary>
        /// Reads the configuration through GetHieConfiguration with the caller's user context, so
        /// the flag check sees the unmasked, defaulted form. Any exception, including from the
        /// audit call itself, is logged and swallowed, so auditing never fails the operation that
        /// asked for it.
        /// </summary>
        private void DoAdvancedAudit(UserContextDto request, string message, Interfaces.Common.HieGatewayOperation operation, Guid cqmProviderId)
        {
            try
            {
                List<Rhio> rhios = GetHieConfiguration(new GetHieConfigurationRequest { UserContext = request }).Rhios;
                // Only the first rhio with IsDefault set decides whether auditing happens; flags
                // on other rhios are ignored.
                Rhio rhio = rhios.FirstOrDefault(r => r.IsDefault);

                // With no default rhio, or with the default rhio's EnabledAdvanceAudit off, a
                // warning is written and nothing is audited.
                if (rhio == null || !rhio.Audit.EnabledAdvanceAudit)
                {
                    RhioLogger.Warning("AATrace:x --> HieGatewayConfiguration.svc Advanced Audit is disabled");
                    return;
                }

                // TryParse leaves userId at 0 when UserId is null or not an integer. For example
                // "42" gives 42, while "abc" or "" gives 0, and the audit still proceeds with 0.
                int userId;
                int.TryParse(request.UserId, out userId);
					
                advancedAudit.DoAdvancedAudit(request.PersonId, request.ExternalSystemId, request.EnterpriseId,
                    request.PracticeId, userId, message, operation, cqmProviderId, RhioLogger);
            }
            catch (Exception e)
            {
                // Message and stack trace are concatenated into one error entry, so the swallowed
                // failure stays traceable in the rhio log.
                RhioLogger.Error("AATrace:x --> HieGatewayConfiguration.svc " + e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Consent is nullable here. Only null becomes true, and an explicit false is kept. The
        /// change applies to the loaded copy and is not saved back.
        /// </summary>
        private void defaultUnknownConsentConfig(HieConfiguration hieConfig)
        {
            hieConfig.Rhios
                .Where(rhio => rhio.Consent == null)
                .ForEach(rhio => rhio.Consent = true);
        }

        /// <summary>
        /// Each path is the logger directory, a backslash, the rhio id and ".log". For example,
        /// directory D:\Logs and rhio id 7 give D:\Logs\7.log.
        /// </summary>
        private static void OverrideEachRhioLogFilePath(HieConfiguration hieConfig)
        {
            hieConfig.Rhios.ForEach(rhio => rhio.LogFilePath = "{0}\\{1}.log".FormatStr(hieConfig.Logger.Directory, rhio.Id));
        }

        /// <summary>
        /// Masks, then saves, then moves referral recipients when the external system changed.
        /// Mask's return value is not used, so the object passed to Save is
        /// request.HieConfiguration itself. Because the save comes first, a failure while moving
        /// recipients leaves the new configuration stored.
        /// </summary>
        [HieGatewayRequestValidation]
        public void SaveConfiguration(SaveConfigurationRequest request)
        {
            if (request == null) { throw new ArgumentNullException("request"); }

            dataMasker.Mask(request.HieConfiguration);
            configProvider.Save(request.HieConfiguration);

            // Recipients are reassigned only when the old and new ids differ; equal ids skip the
            // DAO call entirely.
            if (request.OldExternalSystremId != request.NewExternalSystemId)
            {
                referralRecipientServiceDao.ChangeReferalRecepientsExternalSystem(
                    request.OldExternalSystremId,
                    request.NewExternalSystemId);
            }
        }

        /// <summary>
        /// Returns one string instead of a list. For example, errors on Logger ("x") and Rhio ("y")
        /// give "Logger configuration is invalid. x;Rhio configuration is invalid. y".
        /// </summary>
        [HieGatewayRequestValidation]
        public string ValidateConfiguration(ValidateConfigurationRequest request)
        {
            // The validator's result passes through ToListOrEmpty before ToArray, so the Select
            // and Join below always work on an array.
            GalraNo.Hie.Configuration.ErrorInfo[] validationErrors = configValidator.Validate(request.HieConfiguration)
                                                                         .ToListOrEmpty()
                                                                         .ToArray();

            string[] errors = validationErrors.Select(e => string.Format("{0} configuration is invalid. {1}", e.PropertyName, e.Error)).ToArray();
            // With no errors, string.Join over an empty array returns an empty string, so callers
            // read an empty result as valid.
            string result = string.Join(";", errors.ToArray());
            return result;
        }

        /// <summary>
        /// The request is not used; the connection string is returned exactly as the provider loads
        /// it.
        /// </summary>
        [HieGatewayRequestValidation]
        public GetDbConfigurationResponse GetDbConfiguration(GetDbConfigurationRequest request)
        {
            return new GetDbConfigurationResponse
                {
                    ConnectionString = dbProvider.LoadConfiguration().ConnectionString
                };
        }

        /// <summary>
        /// Builds a fresh section holding only the request's connection string and hands it to the
        /// provider to save; nothing is tested or validated first.
        /// </summary>
        [HieGatewayRequestValidation]
        public void SaveDbConfiguration(SaveDbConfigurationRequest request)
        {
            DbConfigSection dbConfig = new DbConfigSection { ConnectionString = request.ConnectionString };

            dbProvider.SaveConfiguration(dbConfig);
        }

        /// <summary>
        /// Only tries the connection string and saves nothing. A null request and a null or empty
        /// connection string both throw ArgumentNullException with the parameter name "request".
        /// </summary>
        [HieGatewayRequestValidation]
        public TestDbConfigurationResponse TestDbConfiguration(SaveDbConfigurationRequest request)
        {
            if (request == null) { throw new ArgumentNullException("request"); }
            if (string.IsNullOrEmpty(request.ConnectionString)) { throw new ArgumentNullException("request"); }

            using (var connection = new SqlConnection(request.ConnectionString))
            {
                try
                {
                    // Opening then closing proves the server is reachable and the credentials are
                    // accepted; the using block disposes the connection on both the success and
                    // failure paths.
                    connection.Open();
                    connection.Close();

                    return new TestDbConfigurationResponse { IsSuccessful = true };
                }
                catch (Exception e)
                {
                    // Failures to open are reported in the response, with the exception message,
                    // rather than thrown as a fault.
                    return new TestDbConfigurationResponse { IsSuccessful = false, Message = e.Message };
                }
            }
        }

        /// <summary>
        /// Returns the logger section straight from the provider, with no unmasking and no rhio
        /// path rewrite, together with the advanced options read from web.config.
        /// </summary>
        [HieGatewayRequestValidation]
        public GetLoggerConfigurationResponse GetLoggerConfiguration(GetLoggerConfigurationRequest request)
        {
            var response = new GetLoggerConfigurationResponse();
            var hieConfig = configProvider.Load();
            response.HieGatewayLoggerConfiguration = hieConfig.Logger;
            response.AdvancedLoggingOptions = GetAdvancedLoggingOptions();
            return response;
        }

        /// <summary>
        /// Reads back the two switches that SaveAdvancedLoggingOptions writes, from the web.config
        /// in the application base directory. If an element it selects is missing,
        /// XPathSelectElement returns null and the attribute access throws.
        /// </summary>
        private AdvancedLoggingOptions GetAdvancedLoggingOptions()
        {
            AdvancedLoggingOptions options = new AdvancedLoggingOptions();

            XDocument doc = XDocument.Load(AppDomain.CurrentDomain.BaseDirectory + "/web.config");
            // Network logging counts as enabled only when the System.Net switch is exactly
            // "Verbose" (case-sensitive). "Off" or any other value reads as false, and the
            // System.Net.Sockets switch is not consulted.
            options.NetworkLogEnabled = doc.XPathSelectElement("/configuration/system.diagnostics/switches/add[@name='System.Net']").Attribute("value").Value == "Verbose";

            // bool.Parse accepts "true" or "false" in any case, which matches what
            // SetAttributeValue writes for a bool. Any other text throws FormatException.
            options.ServiceLogEnabled =
                bool.Parse(
                    doc.XPathSelectElement("/configuration/system.serviceModel/diagnostics/messageLogging").Attribute("logEntireMessage").Value);

            return options;
        }

        /// <summary>
        /// Delegates to SaveHieGatewayTimeoutConfiguration, which does its own logging and fault
        /// conversion.
        /// </summary>
        [HieGatewayRequestValidation]
        public void SaveBindingTimeout(SaveBindingTimeoutRequest request)
        {
            SaveHieGatewayTimeoutConfiguration(request);
        }

        /// <summary>
        /// Loads every configuration option and filters in memory, then returns the timeout or a
        /// default.
        /// </summary>
        [HieGatewayRequestValidation]
        public GetBindingTimeoutResponse GetBindingTimeout(GetBindingTimeoutRequest request)
        {
            try
            {
                var response = new GetBindingTimeoutResponse();
                var dao = new ConfigurationOptionsDao(dbProvider.LoadConfiguration());
                var allConfiguredOptions = dao.GetConfigurationOptions();
                // A row counts only when the application, instance and key all match. The first
                // matching value wins; with no match the value is null.
                var timeout = allConfiguredOptions
                    .Where(a => a.AppName == "HieGateway" && a.InstanceName == "Default" && a.KeyName == "SendAndReceiveTimeout")
                    .Select(a => a.OptionValue)

                    .FirstOrDefault();

                int temp;
                // A missing or non-integer value falls back to 2. For example "30" gives 30, while
                // null or "thirty" gives 2.
                if (!int.TryParse(timeout, out temp)) { temp = 2; }

                response.Timeout = temp;
                
                return response;
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Order matters. The directory is checked for write access first, so a bad directory
        /// changes nothing. The stored logger section is then saved before web.config is edited, so
        /// a failure in the web.config step leaves the stored section already updated.
        /// </summary>
        [HieGatewayRequestValidation]
        public void SaveLoggerConfiguration(SaveLoggerConfigurationRequest request)
        {
            ValidateLoggerConfiguration(request);
            SaveHieGatewayLoggerConfiguration(request);
            SaveAdvancedLoggingOptions(request);
        }

        /// <summary>
        /// Proves HieGateway can create and delete a file in the requested directory by actually
        /// doing both.
        /// </summary>
        private void ValidateLoggerConfiguration(SaveLoggerConfigurationRequest request)
        {
            try
            {
                // The directory and the file name are joined with a backslash. For example,
                // D:\Logs gives D:\Logs\_hiegatewaytestfile.tmp.
                string tempFile = request.HieLoggerConfiguration.Directory + "\\_hiegatewaytestfile.tmp";
                StreamWriter sw = File.CreateText(tempFile);
                sw.Dispose();
                File.Delete(tempFile);
            }
            catch (Exception)
            {
                // Every failure, whether a missing directory, denied access or bad path, is
                // replaced by the same access-denied message. The original exception is not kept.
                throw new Exception(
                    "Access to the logger directory '{0}' is denied for HieGateway."
                    .FormatStr(request.HieLoggerConfiguration.Directory));
            }
        }

        /// <summary>
        /// Load, modify, save: only the logger section and the per-rhio fields it drives change,
        /// and the other stored settings are written back as loaded.
        /// </summary>
        private void SaveHieGatewayLoggerConfiguration(SaveLoggerConfigurationRequest request)
        {
            var hieConfig = configProvider.Load();
            OverrideLoggerSettingAndRhioLoggerFilePaths(hieConfig, request);
            configProvider.Save(hieConfig);
        }

        /// <summary>
        /// The whole request goes to the DAO, which decides what is stored; failures are logged and
        /// converted to a fault here.
        /// </summary>
        private void SaveHieGatewayTimeoutConfiguration(SaveBindingTimeoutRequest request)
        {
            var saveTimeout = request.Timeout;
            try
            {
                var dao = new ConfigurationOptionsDao(dbProvider.LoadConfiguration());
                dao.UpdateConfigurationOptions(request);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Replaces the stored logger section with the one in the request, then recomputes each
        /// rhio's log path from the new directory, using the same pattern as
        /// OverrideEachRhioLogFilePath.
        /// </summary>
        private void OverrideLoggerSettingAndRhioLoggerFilePaths(HieConfiguration hieConfig, SaveLoggerConfigurationRequest request)
        {
            hieConfig.Logger = request.HieLoggerConfiguration;

            hieConfig.Rhios.ForEach(rhio =>
                {
                    rhio.LogFilePath = "{0}\\{1}.log".FormatStr(hieConfig.Logger.Directory, rhio.Id);
                    // Each rhio's DisableLogEncryption is overwritten from the logger section, so
                    // a per-rhio value does not survive a logger save.
                    rhio.DisableLogEncryption = hieConfig.Logger.DisableLogEncryption;
                });
        }

        /// <summary>
        /// Network options are set first, then service options, and the file is saved once at the
        /// end. If any selected element is missing, the exception comes before doc.Save, so
        /// web.config on disk is left unchanged.
        /// </summary>
        private void SaveAdvancedLoggingOptions(SaveLoggerConfigurationRequest request)
        {
            XDocument doc = XDocument.Load(AppDomain.CurrentDomain.BaseDirectory + "/web.config");
            string logDirectory = request.HieLoggerConfiguration.Directory;
            SetNetworkLoggingOptions(request, doc, logDirectory);
            SetServiceLevelLoggingOptions(request, doc, logDirectory);
            doc.Save(AppDomain.CurrentDomain.BaseDirectory + "/web.config");
        }

        /// <summary>
        /// Turns all three WCF message-logging attributes on or off together and points the
        /// System.ServiceModel listener at the logger directory.
        /// </summary>
        private void SetServiceLevelLoggingOptions(SaveLoggerConfigurationRequest request, XDocument doc, string logDirectory)
        {
            var messageLoggingElement = doc.XPathSelectElement("/configuration/system.serviceModel/diagnostics/messageLogging");
            var value = request.AdvancedLoggingOptions.ServiceLogEnabled;
            // SetAttributeValue writes a bool as "true" or "false", which bool.Parse in
            // GetAdvancedLoggingOptions reads back.
            messageLoggingElement.SetAttributeValue("logEntireMessage", value);
            messageLoggingElement.SetAttributeValue("logMalformedMessages", value);
            messageLoggingElement.SetAttributeValue("logMessagesAtTransportLevel", value);

            // For example, directory D:\Logs gives D:\Logs\HIEGateway.svclog as the listener's
            // initializeData.
            string serviceLog = Path.Combine(logDirectory, ServiceLogFileName);
            doc.XPathSelectElement("/configuration/system.diagnostics/sharedListeners/add[@name='System.ServiceModel']")
                .SetAttributeValue("initializeData", serviceLog);
        }

        private void SetNetworkLoggingOptions(SaveLoggerConfigurationRequest request, XDocument doc, string logDirectory)
        {
            // The same value goes to both the System.Net and System.Net.Sockets switches, but only
            // System.Net is read back when reporting the option.
            string value = request.AdvancedLoggingOptions.NetworkLogEnabled ? "Verbose" : "Off";
            doc.XPathSelectElement("/configuration/system.diagnostics/switches/add[@name='System.Net']")
                .SetAttributeValue("value", value);
            doc.XPathSelectElement("/configuration/system.diagnostics/switches/add[@name='System.Net.Sockets']")
                .SetAttributeValue("value", value);
            // For example, directory D:\Logs gives D:\Logs\network.HIEGateway.log.
            string networkLog = Path.Combine(logDirectory, NetworkLogFileName);
            doc.XPathSelectElement("/configuration/system.diagnostics/sharedListeners/add[@name='System.Net']")
                .SetAttributeValue("initializeData", networkLog);
        }

        /// <summary>
        /// The request is not used; every provider is returned from the DAO.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<ProviderMasterDto> ListAllProviders(ProviderMasterRequest request)
        {
            try
            {
                return referralRecipientServiceDao.GetAllProviders();
            }
            catch (Exception e)
            {
                // Logging the exception and throwing the helper's result ends each catch path in
                // an exception. The same pair closes most operations below.
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Has no try/catch, so DAO exceptions leave without the logging and fault conversion the
        /// neighbouring operations apply. The DAO fills total through its out parameter, and it is
        /// returned beside the page.
        /// </summary>
        [HieGatewayRequestValidation]
        public ProviderMasterResposne SearchProviders(ProviderMasterRequest request)
        {
            int total;
            var providers = referralRecipientServiceDao.SearchProviers(request.SearchPhrase, request.PageNumber,
                                                            request.PageSize,request.ProviderId, out total).ToList();
            return new ProviderMasterResposne { Providers = providers, Total = total};
        }

        /// <summary>
        /// The request is not used; startPageNo and pageSize are passed unchanged to the paged DAO
        /// overload.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<ProviderMasterDto> ListProvidersByRange(ProviderMasterRequest request, int startPageNo, int pageSize)
        {
            try
            {
                return referralRecipientServiceDao.GetAllProviders(startPageNo, pageSize);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Looks the provider up by the separate providerGuid argument; the request is not used.
        /// </summary>
        [HieGatewayRequestValidation]
        public ProviderMasterDto GetProviderInfo(ProviderMasterRequest request, Guid providerGuid)
        {
            try
            {
                return referralRecipientServiceDao.GetProviderInfo(providerGuid);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// The recipient to delete is identified by request.CrudId.
        /// </summary>
        [HieGatewayRequestValidation]
        public void DeleteHieRecipient(CrudReferralRecipientRequest request)
        {
            try
            {
                referralRecipientServiceDao.DeleteHieRecipient(request.CrudId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Returns the Guid the DAO assigns to the new inbound recipient.
        /// </summary>
        [HieGatewayRequestValidation]
        public Guid AddInboundReferralRecipient(InboundReferralRecipientDto provider)
        {
            try
            {
                return referralRecipientServiceDao.AddInboundReferralRecipient(provider);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Despite the operation name, the lookup key passed to the DAO is request.CrudId.
        /// </summary>
        [HieGatewayRequestValidation]
        public InboundReferralRecipientDto GetInboundReferralRecipientByEmailId(CrudReferralRecipientRequest request)
        {
            try
            {
                return referralRecipientServiceDao.GetInboundReferralRecipientByEmailId(request.CrudId);
             
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

       
        [HieGatewayRequestValidation]
        public OutboundReferralRecipientDto GetOutboundReferralRecipientByEmailId(CrudReferralRecipientRequest request)
        {
            try
            {
                return referralRecipientServiceDao.GetOutboundReferralRecipientByEmailId(request.CrudId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Forwards to the DAO's UpdateInboundReferralRecipient with the DTO unchanged.
        /// </summary>
        [HieGatewayRequestValidation]
        public void UpdateInboundReferralProvider(InboundReferralRecipientDto provider)
        {
            try
            {
                referralRecipientServiceDao.UpdateInboundReferralRecipient(provider);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void DeleteInboundReferralRecipient(CrudReferralRecipientRequest request)
        {
            try
            {
                referralRecipientServiceDao.DeleteInboundReferralRecipient(request.CrudId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Returns the Guid the DAO assigns to the new outbound recipient.
        /// </summary>
        [HieGatewayRequestValidation]
        public Guid AddOutboundReferralRecipient(OutboundReferralRecipientDto provider)
        {
            try
            {
                return referralRecipientServiceDao.AddOutboundReferralRecipient(provider);

            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void UpdateOutboundReferralProvider(OutboundReferralRecipientDto provider)
        {
            try
            {
                referralRecipientServiceDao.UpdateOutboundReferralRecipient(provider);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void DeleteOutboundReferralRecipient(CrudReferralRecipientRequest request)
        {
            try
            {
                referralRecipientServiceDao.DeleteOutboundReferralRecipient(request.CrudId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Returns the Guid the DAO assigns to the new HIE recipient.
        /// </summary>
        [HieGatewayRequestValidation]
        public Guid AddHieRecipient(HieRecipientDto hieRecipientDto)
        {
            try
            {
                return referralRecipientServiceDao.AddHieRecipient(hieRecipientDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void UpdateHieRecipient(HieRecipientDto hieRecipientDto)
        {
            try
            {
                referralRecipientServiceDao.UpdateHieRecipient(hieRecipientDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// The argument is not used; every HIE recipient from GetAllHieRecipients is returned.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<HieRecipientDto> GetAlternateEmail(HieRecipientDto userContext)
        {
            try
            {
                return referralRecipientServiceDao.GetAllHieRecipients();
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// The request is not used; all practices come back from the DAO.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<PracticeDto> GetPracticesInfo(PracticeRequest practiceRequest)
        {
            try
            {
                return referralRecipientServiceDao.GetAllPractices();
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// The request is not used; all external practices come back from the DAO.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<ExternalPracticeDto> GetExternalPracticeInfo(ExternalPracticeRequest practiceRequest)
        {
            try
            {
                return referralRecipientServiceDao.GetExternalPractices();
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Returns the Guid the DAO assigns to the stored credential.
        /// </summary>
        [HieGatewayRequestValidation]
        public Guid AddEmailCredential(EmailCredentialsDto emailCredentialsDto)
        {
            try
            {
                return referralRecipientServiceDao.AddEmailCredential(emailCredentialsDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void DeleteEmailCredential(CrudReferralRecipientRequest request)
        {
            try
            {
                referralRecipientServiceDao.DeleteEmailCredential(request.CrudId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Looks the credential up by request.CrudId, treated as the HIE recipient id.
        /// </summary>
        [HieGatewayRequestValidation]
        public EmailCredentialsDto GetEmailCredentialByHieRecipientId(CrudReferralRecipientRequest request)
        {
            try
            {
                return referralRecipientServiceDao.GetEmailCredentialByHieRecipientId(request.CrudId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void UpdateEmailCredential(EmailCredentialsDto emailCredentialsDto)
        {
            try
            {
                referralRecipientServiceDao.UpdateEmailCredential(emailCredentialsDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Forwards to the DAO's AddPractice; nothing is returned to the caller.
        /// </summary>
        [HieGatewayRequestValidation]
        public void CreatePractice(PracticeDto practiceDto)
        {
            try
            {
                referralRecipientServiceDao.AddPractice(practiceDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void CreateExternalPractice(ExternalPracticeDto practiceDto)
        {
            try
            {
                referralRecipientServiceDao.AddExternalPractice(practiceDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void UpdatePractice(PracticeDto practiceDto)
        {
            try
            {
                referralRecipientServiceDao.UpdatePractice(practiceDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void UpdateExternalPractice(ExternalPracticeDto practiceDto)
        {
            try
            {
                referralRecipientServiceDao.UpdateExternalPractice(practiceDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Private helper without the validation attribute. It already logs and converts failures,
        /// so callers that wrap it in their own catch log the same exception a second time.
        /// </summary>
        private PracticeDto GetPracticeInfo(string practiceId)
        {
            try
            {
                return referralRecipientServiceDao.GetPractice(practiceId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public List<OutboundReferralRecipientInfoDto> GetOutboundReferralRecipients(GetOutboundHieReferralRecipientsRequest request)
        {
            try
            {
                return referralRecipientServiceDao.GetAllOutboundReferralRecipients(request.ExternalSystemId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public List<InboundReferralRecipientInfoDto> GetInboundReferralRecipients(GetInboundHieReferralRecipientsRequest request)
        {
            try
            {
                return referralRecipientServiceDao.GetAllInboundReferralRecipients(request.ExternalSystemId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public HieRecipientDto GetHieRecipientById(CrudReferralRecipientRequest request)
        {
            try
            {
                return referralRecipientServiceDao.GetHieRecipient(request.CrudId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Fills in display names on each rule with two lookups, one for the practice and one for
        /// the external system. Each lookup builds its own DAO, so the work grows with the number
        /// of rules.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<HieConsentRuleDto> GetHieConsentRules(HieConsentRequest request)
        {
            try
            {
                var dao = new HieConsent.HieConsentDao(dbProvider.LoadConfiguration());
                var hieConsentRules = dao.GetHieConsentRules();

                foreach (HieConsentRuleDto hieConsentRule in hieConsentRules)
                {
                    var practiceInfo = GetPracticeInfo(hieConsentRule.PracticeId);
                    // A practice that is not found leaves PracticeName as the DAO returned it, and
                    // the same applies to ExternalSystemName below.
                    if (practiceInfo != null)
                    {
                        hieConsentRule.PracticeName = practiceInfo.PracticeName;
                    }

                    // ExternalSystemId goes through Convert.ToInt32, so a value that cannot be
                    // converted fails the whole list call rather than one rule.
                    var externalSystemInfo = GetExternalSystemInfo(Convert.ToInt32(hieConsentRule.ExternalSystemId));
                    if (externalSystemInfo != null)
                    {
                        hieConsentRule.ExternalSystemName = externalSystemInfo.Name;
                    }
                }

                return hieConsentRules;
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void DeleteHieConsentRule(HieConsentRequest request, int ruleId)
        {
            try
            {
                var dao = new HieConsent.HieConsentDao(dbProvider.LoadConfiguration());
                dao.DeleteHieConsentRule(ruleId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// EnterpriseId is always overwritten from the practice's record. If the practice lookup
        /// returns null, reading EnterpriseId throws, and an empty EnterpriseId throws as well;
        /// both end as a fault before the DAO is called.
        /// </summary>
        [HieGatewayRequestValidation]
        public int AddHieConsentRule(HieConsentRequest request, HieConsentRuleDto hieConsentRuleDto)
        {
            try
            {
                var dao = new HieConsent.HieConsentDao(dbProvider.LoadConfiguration());
                hieConsentRuleDto.EnterpriseId = GetPracticeInfo(hieConsentRuleDto.PracticeId).EnterpriseId;

                if (string.IsNullOrEmpty(hieConsentRuleDto.EnterpriseId))
                {
                    throw new Exception("Enterprise Id not found for the Practice");
                }

                // Returns the int the DAO gives for the new rule.
                return dao.AddHieConsentRule(hieConsentRuleDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Looks the rule up by the separate ruleId argument; the request is not used.
        /// </summary>
        [HieGatewayRequestValidation]
        public HieConsentRuleDto GetHieConsentRuleById(HieConsentRequest request, int ruleId)
        {
            try
            {
                var dao = new HieConsent.HieConsentDao(dbProvider.LoadConfiguration());
                return dao.GetHieConsentRuleById(ruleId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Applies the same EnterpriseId rule as AddHieConsentRule before the edit is written.
        /// </summary>
        [HieGatewayRequestValidation]
        public void EditHieConsentRule(HieConsentRequest request, HieConsentRuleDto hieConsentRuleDto)
        {
            try
            {
                var dao = new HieConsent.HieConsentDao(dbProvider.LoadConfiguration());
                hieConsentRuleDto.EnterpriseId = GetPracticeInfo(hieConsentRuleDto.PracticeId).EnterpriseId;

                if (string.IsNullOrEmpty(hieConsentRuleDto.EnterpriseId))
                {
                    throw new Exception("Enterprise Id not found for the Practice");
                }

                dao.EditHieConsentRule(hieConsentRuleDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Lists certificates from the local machine's personal store that could be chosen for the
        /// gateway.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<GetCertificateResponse> GetCertificatesFromStore(GetCertificateRequest request)
        {
            var response = new List<GetCertificateResponse>();

            try
            {
                // The standard location for certificates for the server running HIE Gateway is in the LocalMachine store
                var certificateStore = new X509Store(StoreName.My, StoreLocation.LocalMachine);
                // The store is opened read-only and closed as soon as the collection is taken; the
                // filtering below works on that collection after Close.
                certificateStore.Open(OpenFlags.ReadOnly);
                X509Certificate2Collection certificateCollection = certificateStore.Certificates;
                certificateStore.Close();

                // Kept only when the certificate has a private key, has a non-empty subject name,
                // and the current local time lies within NotBefore to NotAfter inclusive.
                response.AddRange(
                    certificateCollection
                        .Cast<X509Certificate2>()
                        .Where(certificate => certificate.HasPrivateKey &&
                            !string.IsNullOrEmpty(certificate.SubjectName.Name) &&
                            DateTime.Now >= certificate.NotBefore &&
                            DateTime.Now <= certificate.NotAfter)
                        .Select(certificate =>
                            {
                                // The subject is split on commas and the first segment containing
                                // "CN=" is trimmed of that prefix. For example, "CN=Gateway01,
                                // O=Org" gives "Gateway01".
                                string[] delimiters = certificate.SubjectName.Name.Split(',');
                                string commonName = delimiters.Where(c => c.Contains("CN="))
                                    .Select(p => p)
                                    .FirstOrDefault()
                                    .Replace("CN=", string.Empty).Trim();
                                // The certificate is paired with its CN so the list can be sorted
                                // by CN ascending while the response still uses the certificate's
                                // dates and thumbprint. Names read like "Gateway01 (NotBefore -
                                // NotAfter)".
                                return new { certificate, cnSegment = commonName };
                            })
                        .OrderBy(a => a.cnSegment)
                        .Select(a => new GetCertificateResponse
                            {
                                CertificateName = string.Format("{0} ({1} - {2})", a.cnSegment, a.certificate.NotBefore, a.certificate.NotAfter), 
                                CertificateThumbPrint = a.certificate.Thumbprint
                            }));
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }

            return response;
        }

        /// <summary>
        /// Builds an ExternalSystemDao per call and returns its list unchanged.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<ExternalSystemDto> GetExternalSystems(ExternalSystemsRequest externalSystemsRequest)
        {
            try
            {
                var dao = new AdminChannel.ExternalSystem.ExternalSystemDao(dbProvider.LoadConfiguration());
                var systems = dao.GetExternalSystems();
                return systems;
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// The argument checks sit inside the try, so even ArgumentNullException is logged and
        /// converted to a fault. Only AffinityDomainCode.ExternalSystemId and the CodeTypeFilter
        /// array reach the DAO.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<AffinityDomainCodeDto> GetAffinityDomainCodes(AffinityDomainCodeRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }
                if (request.AffinityDomainCode == null) { throw new Exception("An external system id is expected to get all codes."); }

                return affinityDomainCodeDao.GetAffinityDomainCodes(request.AffinityDomainCode.ExternalSystemId, request.CodeTypeFilter.ToArray());
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Only AffinityDomainCode.CodeId is used for the lookup.
        /// </summary>
        [HieGatewayRequestValidation]
        public AffinityDomainCodeDto GetAffinityDomainCodeById(AffinityDomainCodeRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }
                if (request.AffinityDomainCode == null) { throw new Exception("A code id is expected."); }

                return affinityDomainCodeDao.GetAffinityDomainCodeById(request.AffinityDomainCode.CodeId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// The whole AffinityDomainCode object is passed to the DAO once it is known to be
        /// non-null.
        /// </summary>
        [HieGatewayRequestValidation]
        public void AddAffinityDomainCode(AffinityDomainCodeRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }
                if (request.AffinityDomainCode == null) { throw new Exception("A populated affinity domain code object is expected to add code."); }
                
                affinityDomainCodeDao.AddAffinityDomainCode(request.AffinityDomainCode);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void UpdateAffinityDomainCode(AffinityDomainCodeRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }
                if (request.AffinityDomainCode == null) { throw new Exception("A populated affinity domain code object is expected to update code."); }

                affinityDomainCodeDao.UpdateAffinityDomainCode(request.AffinityDomainCode);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Deletion uses only AffinityDomainCode.CodeId.
        /// </summary>
        [HieGatewayRequestValidation]
        public void DeleteAffinityDomainCode(AffinityDomainCodeRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }
                if (request.AffinityDomainCode == null) { throw new Exception("An affinity domain code id is expected to remove code."); }
                
                affinityDomainCodeDao.DeleteAffinityDomainCode(request.AffinityDomainCode.CodeId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Builds a new ExternalSystemDao for every call. Failures are already logged and converted
        /// here, before the calling loop's own catch sees them.
        /// </summary>
        private ExternalSystemDto GetExternalSystemInfo(int externalSystemId)
        {
            try
            {
                var dao = new AdminChannel.ExternalSystem.ExternalSystemDao(dbProvider.LoadConfiguration());
                return dao.GetExternalSystem(externalSystemId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Imports a batch and reports counts instead of failing on the first bad code. For
        /// example, 10 codes with 3 already present, 6 added and 1 rejected give "6 codes was
        /// loaded successfully. 3 codes skipped. 1 codes failed to import."
        /// </summary>
        [HieGatewayRequestValidation]
        public string LoadAffinityDomainCodes(LoadAffinityDomainCodesRequest request)
        {
            int ignoredCodes = 0;
            int loadedCodes = 0;
            int failedCodes = 0;
            string result;

            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }
                if (request.AffinityDomainCodes == null) { throw new Exception("A list of affinity domain codes is expected to import to the system"); }

                foreach (AffinityDomainCodeDto affinityDomainCode in request.AffinityDomainCodes)
                {
                    // The existence check sits outside the inner try, so an exception from it
                    // aborts the whole load as a fault, including codes not yet reached.
                    if (affinityDomainCodeDao.AffinityDomainCodeExists(affinityDomainCode))
                    {
                        ignoredCodes++;
                    }
                    else
                    {
                        try
                        {
                            affinityDomainCodeDao.AddAffinityDomainCode(affinityDomainCode);
                            loadedCodes++;
                        }
                        catch (Exception ex)
                        {
                            // An add failure is logged and counted, and the loop continues with
                            // the next code; codes added earlier stay added.
                            ex.LogException(HieGatewayInstanceNames.InstanceName);
                            failedCodes++;
                        }
                    }
                }

                result = string.Format("{0} codes was loaded successfully. {1} codes skipped. {2} codes failed to import.", 
                    loadedCodes, ignoredCodes, failedCodes);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }

            return result;
        }

        [HieGatewayRequestValidation]
        public List<MasterListDto> GetMasterListItems(GetMasterListRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }
                // A missing type is rejected before any DAO is built, and the rejection becomes a
                // logged fault like any other failure.
                if (request.MasterListType.IsNullOrEmpty()) { throw new Exception("A master list type is required"); }
    
                var dao = new AdminChannel.MasterList.MasterListDao(dbProvider.LoadConfiguration());
                return dao.GetMasterListItems(request.MasterListType);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

		[HieGatewayRequestValidation]
		public List<CodeTableDto> GetCodeTableItems(GetCodeTableRequest request)
		{
			try
			{
				if (request == null) { throw new ArgumentNullException("request"); }
				// The same early rejection as the master list, here for an empty CodeType.
				if (request.CodeType.IsNullOrEmpty()) { throw new Exception("A code type is required"); }

				var dao = new AdminChannel.CodeTable.CodeTableDao(dbProvider.LoadConfiguration());
				return dao.GetCodeItems(request.CodeType);
			}
			catch (Exception e)
			{
				e.LogException(HieGatewayInstanceNames.InstanceName);
				throw HandleFaultException.ThrowFaultException(e);
			}
		}

        /// <summary>
        /// Picks the outbound or inbound existence check by request.Direction; both take the email
        /// address and external system id.
        /// </summary>
        [HieGatewayRequestValidation]
        public bool DoesReferralRecipientExist(DoesReferralRecipientExistRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }

                if (request.Direction == ReferralRecipientDirection.Outbound)
                {
                    return referralRecipientServiceDao.DoesOutboundReferralRecipientExist(request.EmailAddress, request.ExternalSystemId);
                }
                else if (request.Direction == ReferralRecipientDirection.Inbound)
                {
                    return referralRecipientServiceDao.DoesInboundReferralRecipientExist(request.EmailAddress, request.ExternalSystemId);
                }
                else
                {
                    // Any other Direction value throws InvalidOperationException, which the catch
                    // turns into a fault.
                    throw new InvalidOperationException();
                }
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public HieRecipientDto GetHieRecipientByEmail(GetHieRecipientByEmailRequest request)
        {
            try
            {
                if (request == null) { throw new ArgumentNullException("request"); }

                // Both the email address and the external system id go to the DAO, so a match is
                // scoped to one external system.
                return referralRecipientServiceDao.GetHieRecipientByEmail(request.EmailAddress, request.ExternalSystemId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// agentRequest.AgentTypes is read inside the try, so a null request ends as a logged
        /// fault.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<AgentDto> GetAgents(AgentRequest agentRequest)
        {
            try
            {
                var dao = new AdminChannel.Agent.AgentDao(dbProvider.LoadConfiguration());
                var masters = dao.GetAgents(agentRequest.AgentTypes);
                return masters;
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Has no validation attribute and no try/catch; page stays nullable and is passed straight
        /// to the CRR DAO along with numRec.
        /// </summary>
        public PagedList<CodeDto> CrrReportCodes(int? page, int numRec)
        {
            return crrDao.GetCrrReportCodes(page, numRec);
        }

        /// <summary>
        /// Returns each import configuration with its external system name and its practices
        /// attached, each practice named through GetPracticeInfo.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<AutoCcdImportCnfgDto> AutoCcdImportCnfgList(AutoCcdImportRequest request)
        {
            try
            {
                var dao = new AutoCcdImportDao(dbProvider.LoadConfiguration());
                var cnfgs = dao.GetAutoCcdImportCnfg();

                foreach (AutoCcdImportCnfgDto cnfg in cnfgs)
                {
                    var externalSystemInfo = GetExternalSystemInfo(cnfg.ExternalSystemId);
                    if (externalSystemInfo != null)
                    {
                        cnfg.ExternalSystemName = externalSystemInfo.Name;
                    }

                    // The practice list is read from the DAO again for every configuration and
                    // filtered by ConfigurationId.
                    var pracs = dao.GetAutoCcdImportPrac()
                        .Where(prac => (prac).ConfigurationId == cnfg.ConfigurationId);

                    foreach (var prac in pracs)
                    {
                        var practiceInfo = GetPracticeInfo(prac.PracticeId);
                        if (practiceInfo != null)
                        {
                            prac.PracticeName = practiceInfo.PracticeName;
                        }
                    }

                    // The filtered practices become the configuration's Practices list.
                    cnfg.Practices = pracs.ToList();
                }

                return cnfgs;
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Returns the import log entries exactly as the DAO reads them.
        /// </summary>
        [HieGatewayRequestValidation]
        public List<AutoCcdImportLogDto> AutoCcdImportLogList(AutoCcdImportRequest request)
        {
            try
            {
                var dao = new AutoCcdImportDao(dbProvider.LoadConfiguration());
                var autoCcdImportLogs = dao.GetAutoCcdImportLog();

                return autoCcdImportLogs;
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Looks the configuration up by the separate id argument; the request is not used.
        /// </summary>
        [HieGatewayRequestValidation]
        public AutoCcdImportCnfgDto AutoCcdImportCnfgById(AutoCcdImportRequest request, int id)
        {
            try
            {
                var dao = new AutoCcdImportDao(dbProvider.LoadConfiguration());
                return dao.AutoCcdImportCnfgById(id);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public void EditAutoCcdImportCnfg(AutoCcdImportRequest request, AutoCcdImportCnfgDto autoCcdImportCnfgDto)
        {
            try
            {
                var dao = new AutoCcdImportDao(dbProvider.LoadConfiguration());

                // An empty or null ImportMode is rejected before the DAO is asked to write
                // anything.
                if (string.IsNullOrEmpty(autoCcdImportCnfgDto.ImportMode))
                {
                    throw new Exception("Import Mode cannot be empty.");
                }

                dao.EditAutoCcdImportCnfg(autoCcdImportCnfgDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public int AddAutoCcdImportCnfg(AutoCcdImportRequest request, AutoCcdImportCnfgDto autoCcdImportCnfgDto)
        {
            try
            {
                var dao = new AutoCcdImportDao(dbProvider.LoadConfiguration());

                // ExternalSystemName is only checked for being non-empty; it is not looked up or
                // resolved to an id here.
                if (string.IsNullOrEmpty(autoCcdImportCnfgDto.ExternalSystemName))
                {
                    throw new Exception("External System Name not found");
                }

                // Returns the int the DAO gives for the new configuration.
                return dao.AddAutoCcdImportCnfg(autoCcdImportCnfgDto);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Deletes by the separate cnfgId argument; the request is not used.
        /// </summary>
        [HieGatewayRequestValidation]
        public void DeleteAutoCcdImportCnfg(AutoCcdImportRequest request, int cnfgId)
        {
            try
            {
                var dao = new AutoCcdImportDao(dbProvider.LoadConfiguration());
                dao.DeleteAutoCcdImportCnfg(cnfgId);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        /// <summary>
        /// Checks the user's login for the practice and then the permission at
        /// request.PermissionPosition. The connection string is loaded before the try, so a failure
        /// there is not logged or converted.
        /// </summary>
        [HieGatewayRequestValidation]
        public bool IsUserHasPermission(UserPermissionRequest request)
        {
            var zenreroUserAccessToken = new ZENREROUserAccessToken();
            // This local dbProvider hides the injected field inside this method, so the token uses
            // the "DefaultConnection" settings loaded here instead.
            var dbProvider = new DbConfigProvider(string.Empty, "DefaultConnection");
            zenreroUserAccessToken.DBConnectionString = dbProvider.LoadConfiguration().ConnectionString;
            try
            {
                // && short-circuits, so OperationAllowed is checked only after LoginUser succeeds;
                // a failed login returns false without the permission check.
                return zenreroUserAccessToken.LoginUser(request.UserContext.UserId, request.UserContext.PracticeId) && 
                       zenreroUserAccessToken.OperationAllowed(request.PermissionPosition);
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }

        [HieGatewayRequestValidation]
        public EnterprisePrefResponse GetEnterprisePref(EnterprisePrefRequest enterprisePrefRequest)
        {
            try
            {
                // The preference is looked up by the request's PracticeId alone.
                var enterprisePrefsDto = enterprisePrefDao.GetEnterprisePref(enterprisePrefRequest.PracticeId);

                // Only EnterpriseID and EnterpriseChartInd are copied into the response. A null
                // DTO from the DAO throws inside the try and ends as a fault.
                return new EnterprisePrefResponse
                    {
                        EnterpriseId = enterprisePrefsDto.EnterpriseID,
                        EnterpriseChartInd = enterprisePrefsDto.EnterpriseChartInd
                    };
            }
            catch (Exception e)
            {
                e.LogException(HieGatewayInstanceNames.InstanceName);
                throw HandleFaultException.ThrowFaultException(e);
            }
        }
    }


}
