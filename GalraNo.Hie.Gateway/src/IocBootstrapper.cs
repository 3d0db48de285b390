/*
 * Builds the gateway's StructureMap container at startup. Configure loads the HIE configuration
 * file, unmasks it and creates per-RHIO and gateway loggers, then registers AutoMapper maps, a
 * mapper registry and the interface-to-implementation bindings in one ObjectFactory.Initialize
 * call. The loaded configuration, the logger dictionary and the discovery business logic are built
 * once and handed to the container as ready instances. Database-backed types instead get their
 * connection string from the static ConfigRegistry through a lambda each time the container builds
 * them. Configure has to run before anything resolves from ObjectFactory, and the maps it creates
 * on AutoMapper's static Mapper are shared by the whole process.
 */
using AutoMapper;
using GalraNo.Core.Logging;
using GalraNo.Hie.Audit;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ConfigProviders;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Saml;
using GalraNo.Hie.Core.Wcf;
using GalraNo.Hie.Core.Wcf.ReliableMessaging;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.AdminChannel;
using GalraNo.Hie.Gateway.AdminChannel.Crr;
using GalraNo.Hie.Gateway.AdminChannel.EnterprisePref;
using GalraNo.Hie.Gateway.AdminChannel.ReferralDao;
using GalraNo.Hie.Gateway.AdminChannel.XdsCode;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.Agent;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.AutoCcdImport;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.CodeTable;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ConfigurationOptions;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.MasterList;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.XdsCode;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.CrrService.CrrData;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.AutoCcdImport;
using GalraNo.Hie.Gateway.Db.ConfigurationOptions;
using GalraNo.Hie.Gateway.Db.HieConsentRule;
using GalraNo.Hie.Gateway.Db.ReferralRecipient;
using GalraNo.Hie.Gateway.Db.XdsCode;
using GalraNo.Hie.Gateway.DiscoveryService.BL;
using GalraNo.Hie.Gateway.HpdServices;
using GalraNo.Hie.Gateway.HpdServices.Mappers;
using GalraNo.Hie.Gateway.GalraNoServices;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Hie.Gateway.GalraNoServices.Dao;
using GalraNo.Hie.Gateway.GalraNoServices.Mappers;
using GalraNo.Hie.Gateway.PatientServices;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.Dao;
using GalraNo.Hie.Gateway.PatientServices.Mappers;
using GalraNo.Hie.Gateway.PatientServices.Mappers.V2;
using GalraNo.Hie.Gateway.PatientServices.Mappers.V3;
using GalraNo.Hie.Gateway.PixManagerServices;
using GalraNo.Hie.Gateway.PixManagerServices.BusinessLogic;
using GalraNo.Hie.Gateway.Saml;
using GalraNo.Hie.Gateway.Saml.Dao;
using GalraNo.Hie.Gateway.XdrServices;
using GalraNo.Hie.Gateway.XdrServices.BL;
using GalraNo.Hie.Gateway.XdsClientServices;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;
using GalraNo.Hie.Gateway.XdsClientServices.Dao;
using GalraNo.Hie.Gateway.XdsClientServices.Mappers;
using GalraNo.Hie.Gateway.XdsClientServices.Xdm;
using GalraNo.Hie.Gateway.XdsRegistry.BL;
using GalraNo.Hie.Gateway.XdsRegistry.Dao;
using GalraNo.Hie.PatientServices.Core.BusinessLayer;
using GalraNo.Hie.PatientServices.Core.Mappers.Hl7;
using GalraNo.Hie.PatientServices.Core.Mappers.Model;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.ServiceLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.TransportLayer.MessageHelpers;
using StructureMap;
using StructureMap.Configuration.DSL;
using System;
using System.Collections.Generic;
using System.Configuration;

namespace GalraNo.Hie.Gateway
{
	/// <summary>
	/// Holds only static members, so the registrations and the ConfigRegistry it exposes are
	/// process-wide.
	/// </summary>
	internal static class IocBootstrapper
	{
		/// <summary>
		/// AutoMapper resolver used by the HieRecipientDto-to-HieRecipient map to turn the enum
		/// recipient type into the string stored on the entity.
		/// </summary>
		public class HieRecipientTypeDtoToStringResolver : ValueResolver<HieRecipientDto, string>
		{
			protected override string ResolveCore(HieRecipientDto source)
			{
				HieRecipientTypeDto recipientType = source.RecipientType;
				string result;
				// Only Practice yields "PRACTICE"; every other enum value, including any added to
				// the enum later, is written as "PROVIDER".
				if (recipientType != HieRecipientTypeDto.Practice)
				{
					result = "PROVIDER";
				}
				else
				{
					result = "PRACTICE";
				}
				return result;
			}
		}

		/// <summary>
		/// Reverse resolver for the HieRecipient-to-HieRecipientDto map; the stored string is
		/// parsed by the AsEnum extension, so that extension's handling of unknown or differently
		/// cased text decides what an unexpected stored value becomes.
		/// </summary>
		public class HieRecipientTypeStringTohieRecipientTypeDto : ValueResolver<HieRecipient, HieRecipientTypeDto>
		{
			protected override HieRecipientTypeDto ResolveCore(HieRecipient source)
			{
				return GalraNo.Core.Extensions.StringExtensions.AsEnum<HieRecipientTypeDto>(source.RecipientType);
			}
		}

		/// <summary>
		/// Static registry created when the class is first used; its one provider,
		/// DbConfigProvider, serves DbConfigSection, which every connection-string lambda in
		/// Configure reads.
		/// </summary>
		internal static readonly ConfigRegistry ConfigRegistry = new ConfigRegistry(delegate(ConfigRegistry r)
		{
			r.RegisterConfigProvider<DbConfigSection>(new DbConfigProvider());
		});

		/// <summary>
		/// Wraps the registry lookup in a factory delegate so the section is fetched when an
		/// instance is requested rather than when the binding is declared; the context argument is
		/// not used.
		/// </summary>
		internal static Func<IContext, TConfig> GetConfig<TConfig>()
		{
			return delegate(IContext context)
			{
				return ConfigRegistry.GetConfig<TConfig>();
			};
		}

		internal static void Configure()
		{
			// The path is the application base directory joined by plain string concatenation with
			// the HieConfigPath app setting, with no separator added; the loaded configuration
			// passes through DataMasker.UnMask before any other use, so everything below sees the
			// unmasked values.
			HieConfiguration hieConfig = new DataMasker().UnMask(new HieConfigProvider<HieConfiguration>(AppDomain.CurrentDomain.BaseDirectory + ConfigurationManager.AppSettings["HieConfigPath"]).Load());
			// Loggers are built before the container so the same dictionary instance can be bound
			// as an instance and also captured by the RequestValidator lambda below.
			Dictionary<string, ICoreLogger> loggersDict = GetLoggers(hieConfig);
			ObjectFactory.Initialize(delegate(IInitializationExpression x)
			{
				// AutoMapper maps and the mapper registry binding are set up before the
				// HieGatewayConfigurationDslRegistry registry is added.
				RegisterMappers(x);
				x.AddRegistry<HieGatewayConfigurationDslRegistry>();
				// One discovery business logic object is created here from the loaded
				// configuration and bound as a fixed instance, so every consumer of
				// IDiscoveryServiceBusinessLogic shares it.
				DiscoveryServiceBusinessLogic discoveryBusinessLogic = new DiscoveryServiceBusinessLogic(hieConfig);
				x.For<IDataMasker<HieConfiguration>>().Use<DataMasker>();
				x.For<DbConfigSection>().Use(GetConfig<DbConfigSection>());
				// The configuration is bound as an existing object, so all consumers share the
				// single unmasked instance loaded above.
				x.For<IHieConfiguration>().Use(hieConfig);
				x.For<IDiscoveryServiceBusinessLogic>().Use(discoveryBusinessLogic);
				x.For<IRhioResolver>().Use(new RhioOperationContextResolver());
				x.For<Dictionary<string, ICoreLogger>>().Use(loggersDict);
				x.For<IRhioConfigurationResolver>().Use<RhioConfigurationResolver>();
				x.For<Dictionary<string, ICoreLogger>>().Singleton().Use(loggersDict);
				x.For<IConfigValidator>().Use<ConfigValidator>();
				// Requests for the InboundService type are answered with the section object taken
				// from the loaded configuration, not with a newly built one.
				x.For<InboundService>().Use(hieConfig.InboundService);
				// The connection string is read from ConfigRegistry by a lambda each time
				// AdvancedAudit is constructed, and the product id argument is the fixed text
				// "HIEGateway".
				x.For<IAdvancedAudit>().Use<AdvancedAudit>().Ctor<string>("connectionString").Is((IContext c) => ConfigRegistry.GetConfig<DbConfigSection>().ConnectionString)
					.Ctor<string>("productId")
					.Is("HIEGateway");
				x.For<IServiceFactory>().Singleton().Use<ServiceFactory>();
				x.For<ISamlTokenProvider>().Use<SamlTokenProvider>();
				x.For<ISamlDao>().Use<SamlDao>();
				// Runs as a side effect while the container is being initialized: it fills the
				// shared ExternalSystemIdentifierResolver instance with the external-system-id to
				// RHIO-id pairs from the configuration.
				ExternalSystemIdentifierResolver.Instance.AddExternalSystemIdRhioPairs(GetRhios(hieConfig));
				x.For<IXdsContentParserFactory>().Use<XdsContentParserFactory>();
				x.For<IXdsPublishDocumentExternalServices>().Singleton().Use<XdsPublishDocumentExternalServices>();
				x.For<IXdsQueryForDocumentsBusinessLogic>().Use<XdsQueryForDocumentsBusinessLogic>();
				x.For<IXdsRetrieveDocumentBusinessLogic>().Use<XdsRetrieveDocumentBusinessLogic>();
				x.For<IXdsPublishDocumentBusinessLogic>().Use<XdsPublishDocumentBusinessLogic>();
				x.For<IXdsGetMetadataBusinessLogic>().Use<XdsGetMetadataBusinessLogic>();
				x.For<IXdsServicesDao>().Use<XdsServicesDao>();
				// Constructor arguments are matched by parameter name, so "connectionString" here
				// and "connString" on other DAOs must equal the parameter names of each class's
				// constructor.
				x.For<IPersonExternalXrefDao>().Use<PersonExternalXrefDao>().Ctor<string>("connectionString")
					.Is((IContext c) => ConfigRegistry.GetConfig<DbConfigSection>().ConnectionString);
				x.For<IGalraNoServiceProvider>().Use<GalraNoServiceProvider>();
				x.For<IXdsPatientBusinessLogic>().Use<XdsPatientBusinessLogic>();
				x.For<IXdmBusinessLogic>().Use<XdmBusinessLogic>();
				x.For<IXdmMetaDataProvider>().Use<XdmMetaDataProvider>();
				x.For<IXdsContentParser>().Use<XdsContentParser>();
				x.For<IXdmMediaExporter>().Use<XdmMediaExporter>();
				x.For<IXdrBusinessLogicFactory>().Use<XdrBusinessLogicFactory>();
				x.For<IXdrServiceProvider>().Use<XdrServiceProvider>();
				x.For<IXdsMetadataInspector>().Use<XdsMetadataInspector>();
				x.For<ITransportFactory>().Use<TransportFactory>();
				x.For<IGalraNoServiceDao>().Use<GalraNoServiceDao>();
				x.For<IGalraNoServiceBusinessLogic>().Use<GalraNoServiceBusinessLogic>();
				x.For<IGalraNoCodeFinder>().Use<GalraNoCodeFinder>();
				x.For<IServiceFactory>().Singleton().Use<ServiceFactory>();
				x.For<IHpdExternalServices>().Use<HpdExternalServices>();
				x.For<IPixManagerBusinessLogic>().Use<PixManagerBusinessLogic>();
				x.For<IPixManagerServiceProvider>().Use<PixManagerServiceProvider>();
				// Passes the "HieGateway" logger, which GetLoggers adds to the dictionary after
				// all RHIO loggers, as RequestValidator's ICoreLogger constructor argument.
				x.For<IRequestValidator>().Use<RequestValidator>().Ctor<ICoreLogger>()
					.Is((IContext c) => loggersDict["HieGateway"]);
				x.For<IXdsRegistryDao>().Use<XdsRegistryDao>();
				x.For<IXdsRegistryBusinessLogic>().Use<XdsRegistryBusinessLogic>();
				x.For<IAffinityDomainCodeDao>().Use<AffinityDomainCodeDao>().Ctor<string>("connString")
					.Is((IContext c) => ConfigRegistry.GetConfig<DbConfigSection>().ConnectionString);
				x.For<IPatientServiceBusinessLogicFactory>().Use<PatientServiceBusinessLogicFactory>();
				x.For<ICrrDao>().Use<CrrDao>().Ctor<string>("connectionString")
					.Is((IContext c) => ConfigRegistry.GetConfig<DbConfigSection>().ConnectionString);
				x.For<IReferralRecipientDao>().Use<ReferralRecipientServiceDao>().Ctor<string>("connectionString")
					.Is((IContext c) => ConfigRegistry.GetConfig<DbConfigSection>().ConnectionString);
				// The MDN manager is bound only for this closed generic over the
				// provide-and-register request and response types.
				x.For<IMdnManager<DocumentRepository_ProvideAndRegisterDocumentSetbRequest, DocumentRepository_ProvideAndRegisterDocumentSetbResponse>>().Use<MdnManager<DocumentRepository_ProvideAndRegisterDocumentSetbRequest, DocumentRepository_ProvideAndRegisterDocumentSetbResponse>>();
				x.For<ICommunicator>().Use<Communicator>();
				x.For<IAckBroker>().Use<AckBroker>();
				x.For<GalraNo.Hie.Gateway.XdsClientServices.IMdnQueueEntryManager>().Use<GalraNo.Hie.Gateway.XdsClientServices.MdnQueueEntryManager>();
				x.For<IPatientServicesDao>().Use<PatientServicesDao>().Ctor<string>("connString")
					.Is((IContext c) => ConfigRegistry.GetConfig<DbConfigSection>().ConnectionString);
				x.For<IEnterprisePrefDao>().Use<EnterprisePrefDao>().Ctor<string>("connString")
					.Is((IContext c) => ConfigRegistry.GetConfig<DbConfigSection>().ConnectionString);
			});
		}

		/// <summary>
		/// Builds one XML log wrapper per RHIO keyed by its Id, plus one keyed "HieGateway", all
		/// using the configured log directory, file size and cleaning frequency.
		/// </summary>
		private static Dictionary<string, ICoreLogger> GetLoggers(IHieConfiguration hieConfig)
		{
			Dictionary<string, ICoreLogger> loggers = new Dictionary<string, ICoreLogger>();
			string loggerRoot = hieConfig.Logger.Directory;
			hieConfig.Rhios.ForEach(delegate(Rhio rhio)
			{
				// A writer already known to LogProvider for this id is reused; only when none is
				// found is a new one created, writing to "<dir>\<id>.log" with archives under
				// "<dir>\LogArchive". For example, directory "Logs" and RHIO "R1" give
				// "Logs\R1.log" and "Logs\LogArchive".
				XMLLogWriter logWriter = LogProvider.Instance.FindXmlLogWriter(rhio.Id);
				if (logWriter == null)
				{
					// Encryption is on unless the RHIO sets DisableLogEncryption.
					logWriter = new XMLLogWriter(rhio.Id, "{0}\\{1}.log".FormatStr(new object[2]
					{
						loggerRoot,
						rhio.Id
					}), "{0}\\LogArchive".FormatStr(new object[1]
					{
						loggerRoot
					}), GetLogFileSize(hieConfig.Logger.LogFileSize), !rhio.DisableLogEncryption);
				}
				// Dictionary.Add throws ArgumentException on a repeated RHIO Id, and a RHIO whose
				// Id is "HieGateway" makes the later gateway Add throw, either of which stops
				// Configure.
				loggers.Add(rhio.Id, new XMLLogWriterWrapper(logWriter)
				{
					LogFrequency = GetArchiveClearingFrequency(hieConfig.Logger.CleaningFrequency)
				});
			});
			XMLLogWriter logWriter2 = LogProvider.Instance.FindXmlLogWriter("HieGateway");
			if (logWriter2 == null)
			{
				// The gateway's own writer follows the same pattern, but its encryption flag comes
				// from the Logger section rather than from any RHIO.
				logWriter2 = new XMLLogWriter("HieGateway", "{0}\\{1}.log".FormatStr(new object[2]
				{
					loggerRoot,
					"HieGateway"
				}), "{0}\\LogArchive".FormatStr(new object[1]
				{
					loggerRoot
				}), GetLogFileSize(hieConfig.Logger.LogFileSize), !hieConfig.Logger.DisableLogEncryption);
			}
			loggers.Add("HieGateway", new XMLLogWriterWrapper(logWriter2)
			{
				LogFrequency = GetArchiveClearingFrequency(hieConfig.Logger.CleaningFrequency)
			});
			// Verbose logging switches on all levels through the global LevelSettings instance,
			// which reaches beyond the loggers in this dictionary.
			if (hieConfig.Logger.LogVerbose)
			{
				LevelSettings.Instance.EnableAllLevels();
			}
			return loggers;
		}

		/// <summary>
		/// Maps each RHIO's ExternalSystemId to its Id; Add throws ArgumentException if two RHIOs
		/// share an ExternalSystemId, which also stops Configure.
		/// </summary>
		private static Dictionary<int, string> GetRhios(IHieConfiguration hieConfiguration)
		{
			Dictionary<int, string> rhios = new Dictionary<int, string>();
			hieConfiguration.Rhios.ForEach(delegate(Rhio rhio)
			{
				rhios.Add(rhio.ExternalSystemId, rhio.Id);
			});
			return rhios;
		}

		/// <summary>
		/// The Mapper.CreateMap calls configure AutoMapper's static mapper immediately, while the
		/// IMapperRegistry binding at the end defers its own registrations until the container
		/// first creates the registry.
		/// </summary>
		private static void RegisterMappers(IInitializationExpression initializationExpression)
		{
			Mapper.CreateMap<Hl7AckBo, PatientFeedAck>();
			Mapper.CreateMap<ProviderMasterDto, ProviderMaster>();
			Mapper.CreateMap<ProviderMaster, ProviderMasterDto>();
			Mapper.CreateMap<InboundReferralRecipientDto, InboundReferral>();
			Mapper.CreateMap<InboundReferral, InboundReferralRecipientDto>();
			Mapper.CreateMap<OutboundReferralRecipientDto, OutboundReferral>();
			Mapper.CreateMap<OutboundReferral, OutboundReferralRecipientDto>();
			Mapper.CreateMap<EmailCredentialsDto, EmailCredentials>();
			Mapper.CreateMap<EmailCredentials, EmailCredentialsDto>();
			// RecipientType is an enum on the DTO and a string on the entity, so both directions
			// use the custom resolvers above instead of default member mapping.
			Mapper.CreateMap<HieRecipientDto, HieRecipient>().ForMember(dest => dest.RecipientType, delegate(IMemberConfigurationExpression<HieRecipientDto> opt)
			{
				opt.ResolveUsing<HieRecipientTypeDtoToStringResolver>();
			});
			Mapper.CreateMap<HieRecipient, HieRecipientDto>().ForMember(dest => dest.RecipientType, delegate(IMemberConfigurationExpression<HieRecipient> opt)
			{
				opt.ResolveUsing<HieRecipientTypeStringTohieRecipientTypeDto>();
			});
			Mapper.CreateMap<PracticeDto, Practice>();
			Mapper.CreateMap<Practice, PracticeDto>();
			Mapper.CreateMap<ExternalPracticeDto, ExternalPractice>();
			Mapper.CreateMap<ExternalPractice, ExternalPracticeDto>();
			Mapper.CreateMap<UserContextBo, UserContextDto>();
			Mapper.CreateMap<UserContextDto, UserContextBo>();
			Mapper.CreateMap<AutoCcdImportCnfgDto, AutoCcdImportCnfg>();
			Mapper.CreateMap<AutoCcdImportCnfg, AutoCcdImportCnfgDto>();
			Mapper.CreateMap<AutoCcdImportPracDto, AutoCcdImportPrac>();
			Mapper.CreateMap<AutoCcdImportPrac, AutoCcdImportPracDto>();
			Mapper.CreateMap<AutoCcdImportLogDto, AutoCcdImportPracDto>();
			Mapper.CreateMap<AutoCcdImportLog, AutoCcdImportLogDto>();
			Mapper.CreateMap<ConfigurationOptionsDto, ConfigurationOptions>();
			Mapper.CreateMap<ConfigurationOptions, ConfigurationOptionsDto>();
			Mapper.CreateMap<HieConsentRuleDto, HieConsentRule>();
			Mapper.CreateMap<HieConsentRule, HieConsentRuleDto>();
			Mapper.CreateMap<CodeSet, CodeSetDto>();
			Mapper.CreateMap<ExternalSystem, ExternalSystemDto>();
			Mapper.CreateMap<GalraNo.Hie.Gateway.Contracts.Configuration.Saml, SamlOptions>();
			Mapper.CreateMap<CodeDto, GalraNo.Hie.Gateway.BusinessObjects.CodeBo>();
			Mapper.CreateMap<AffinityDomainCodeDto, AffinityDomainCode>();
			Mapper.CreateMap<AffinityDomainCode, AffinityDomainCodeDto>();
			Mapper.CreateMap<HieConsentRuleDetail, HieConsentRuleDetailDto>();
			Mapper.CreateMap<HieConsentRuleDetailDto, HieConsentRuleDetail>();
			Mapper.CreateMap<MasterList, MasterListDto>();
			Mapper.CreateMap<CodeTable, CodeTableDto>();
			Mapper.CreateMap<Agent, AgentDto>();
			// A custom conversion replaces member-by-member mapping: a null source maps to null,
			// otherwise the CodeDto takes display name and code from the source and identifier and
			// name from its CodingSystem.
			Mapper.CreateMap<CodingSystemCode, CodeDto>().ConvertUsing(delegate(CodingSystemCode source)
			{
				CodeDto result;
				if (source == null)
				{
					result = null;
				}
				else
				{
					CodingSystem codingSystem = source.CodingSystem;
					result = new CodeDto(source.DisplayName, source.Code, codingSystem.Identifier, codingSystem.Name);
				}
				return result;
			});
			Mapper.CreateMap<HieOnDemandDocumentRegistrationBo, HieOndemandDocumentRegistrationDto>();
			// Type is excluded from mapping, so an XdsCodeBo produced from a CodeDto keeps
			// whatever Type value its construction gives it.
			Mapper.CreateMap<CodeDto, XdsCodeBo>().ForMember(m => m.Type, delegate(IMemberConfigurationExpression<CodeDto> opt)
			{
				opt.Ignore();
			});
			// With singleton scope the OnCreation callback runs once, on the first resolution of
			// IMapperRegistry, and every later consumer receives that same populated registry.
			initializationExpression.For<IMapperRegistry>().Singleton().Use<MapperRegistry>()
				.OnCreation(delegate(MapperRegistry r)
				{
					r.Register<GenerateContentRequestBoMapper>();
					r.Register<CodingSystemCodeToCodeDtoMapper>();
					r.Register<CrossReferenceTypeMapper>();
					r.Register<GalraNoServices.Mappers.HieTransactionAuditBoMapper>();
					r.Register<OnDemandRegistrationToOnDemandRegistrationDtoMapper>();
					r.Register<FindDocumentsQueryRequestMapper>();
					r.Register<AdhocQueryRequestMapper>();
					r.Register<QueryForAvailableDocumentsResponseMapper>();
					r.Register<AvailableDocumentsDtoMapper>();
					r.Register<RetrieveDocumentSetRequestMapper>();
					r.Register<RetrieveDocumentDtoMapper>();
					r.Register<XdsClientServices.Mappers.SubmissionSetMapper>();
					r.Register<ProvideAndRegisterDocumentSetRequestMapper>();
					r.Register<ProvideAndRegisterResponseBoMapper>();
					r.Register<SubmitObjectsRequestToSubmissionSetMapper>();
					r.Register<RetrieveDocumentRequestBoMapper>();
					r.Register<RetrieveDocumentBoMapper>();
					r.Register<GetMetadataBoMapper>();
					r.Register<GetMetadataResponseMapper>();
					r.Register<GetDocumentsQueryRequestMapper>();
					r.Register<GetDocumentsQueryRequestBoMapper>();
					r.Register<GetDocumentsAndAssociationsQueryRequestMapper>();
					r.Register<GetRelatedDocumentsQueryRequestMapper>();
					r.Register<GetRelatedDocumentsQueryRequestBoMapper>();
					r.Register<RegisterDocumentSetbRequestMapper>();
					r.Register<RegistryResponseBoMapper>();
					r.Register<RetreiveDocumentMetadataRequestBoMapper>();
					r.Register<DocumentRegistry_RegistryStoredQueryResponseMapper>();
					r.Register<PatientsMapper>();
					r.Register<PrpaIn201305Uv02RequestMapper>();
					r.Register<PdqBoMapper>();
					r.Register<PdqSupplierResultsBoMapper>();
					r.Register<PdqQueryRequestBoMapper>();
					r.Register<PrpaIn201306Uv02ResponseMapper>();
					r.Register<PixSupplierResultsBoMapper>();
					r.Register<PrpaIn201309Uv02RequestMapper>();
					r.Register<GalraNo.Hie.Gateway.PatientServices.Mappers.PatientMapper>();
					r.Register<PixBoMapper>();
					r.Register<PatientFeedAckMapper>();
					r.Register<Hl7AckBoMapper>();
					r.Register<GalraNo.Hie.Gateway.PatientServices.Mappers.V3.PrpaIn201301Uv02RequestMapper>();
					r.Register<PatientFeedMapper>();
					r.Register<GalraNo.Hie.Gateway.PatientServices.Mappers.V3.PrpaIn201302Uv02RequestMapper>();
					r.Register<GalraNo.Hie.Gateway.PatientServices.Mappers.V3.PrpaIn201304Uv02RequestMapper>();
					// One SymphoniaFactoryProvider instance is shared by the HL7 mappers
					// registered with it below; the other mappers are registered without a factory
					// argument.
					SymphoniaFactoryProvider factory = new SymphoniaFactoryProvider();
					r.Register<Hl7MessageRequestSoFromPdqBoMapper>(factory);
					r.Register<Hl7MessageRequestSoFromPixBoMapper>(factory);
					r.Register<Hl7MessageRequestSoFromPatientFeedBoMapper>(factory);
					r.Register<Hl7UpdateMessageRequestSoFromPatientFeedboMapper>(factory);
					r.Register<Hl7MergeMessageRequestSoFromPatientFeedBoMapper>(factory);
					r.Register<PatientBoToPatientDtoMapper>();
					r.Register<PdqSupplierResultsBoFromHl7PdqAckMapper>(factory);
					r.Register<PixSupplierResultsBoFromHl7PixAckMapper>(factory);
					r.Register<CreatePatientResponseBoFromHl7AdtAckMapper>(factory);
					r.Register<XdmDirectoryDtoMapper>();
					r.Register<XdmDirectoryBoMapper>();
					r.Register<XdmSubmissionSetMapper>();
					r.Register<OpenXdmResponseDtoMapper>();
					r.Register<ProvideAndRegisterDocumentSetbResponseMapper>();
					r.Register<GalraNo.Hie.Xds.Core.ServiceLayer.SubmissionSetMapper>();
					r.Register<FindGalraNoPersonRequestDtoMapper>();
					r.Register<RetrieveDocumentSetResponseMapper>();
					r.Register<PublishDocumentRequestDtoToDocumentBoMapper>();
					r.Register<IntendedRecipientMapper>();
					r.Register<ProviderInformationQueryMapper>();
					r.Register<HpdGetElectronicServicesRequestToBatchRequestMapper>();
					r.Register<HpdGetRelationshipsRequestToBatchRequestMapper>();
					r.Register<HpdGetEntityResponseMapper>();
					r.Register<HpdSearchResponseMapper>();
					r.Register<HpdGetRelationshipsResponseMapper>();
					r.Register<HpdGetElectronicServicesResponseMapper>();
					r.Register<RegisterOnDemandRequestBoMapper>();
				});
		}

		/// <summary>
		/// Translates the configured cleaning frequency into the number assigned to each wrapper's
		/// LogFrequency: Day gives 1, Week 5, Fortnite 10, Month 15 and Mid_Year 30.
		/// </summary>
		private static int GetArchiveClearingFrequency(LogCleanFrequency frequency)
		{
			int result;
			switch (frequency)
			{
			case LogCleanFrequency.Day:
				result = 1;
				break;
			case LogCleanFrequency.Week:
				result = 5;
				break;
			case LogCleanFrequency.Fortnite:
				result = 10;
				break;
			case LogCleanFrequency.Month:
				result = 15;
				break;
			case LogCleanFrequency.Mid_Year:
				result = 30;
				break;
			// Any enum value not listed above yields -1.
			default:
				result = -1;
				break;
			}
			return result;
		}

		/// <summary>
		/// Converts the size setting into the number passed to every XMLLogWriter created in
		/// GetLoggers; for example _20MB gives 20.
		/// </summary>
		private static int GetLogFileSize(LogFileSize size)
		{
			int result;
			switch (size)
			{
			case LogFileSize._2MB:
				result = 2;
				break;
			case LogFileSize._5MB:
				result = 5;
				break;
			case LogFileSize._10MB:
				result = 10;
				break;
			case LogFileSize._20MB:
				result = 20;
				break;
			case LogFileSize._50MB:
				result = 50;
				break;
			// Unlisted values fall back to 2, the same result as _2MB.
			default:
				result = 2;
				break;
			}
			return result;
		}
	}
}
