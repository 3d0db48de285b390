/*
 * Runs the gateway administration site's home pages. It sets up the discovery-service URL,
 * database connection settings and logging options, runs a step-by-step wizard that validates and
 * creates RHIO entries, and manages HIE consent rules, external practices and inbound or outbound
 * referral recipients. Nearly every action builds a request that carries a user context holding
 * the app identifier, calls the admin channel service, and uses the injected AutoMapper engine to
 * convert between view models and service contracts. Results return as views, partial views,
 * redirects with flash messages, plain "Success" or "Failed: ..." text, or JSON objects with
 * IsError or IsSuccessfull flags. When a referral recipient is added, the new recipient and
 * inbound record ids are kept in instance fields, so the posting action's catch block can delete
 * records written before a later step failed.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data.SqlClient;
using System.Linq;
using System.ServiceModel;
using System.Text;
using System.Web;
using System.Web.Mvc;
using System.Web.Configuration;
using System.Web.Script.Serialization;

using log4net;

using AutoMapper;

using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Administration.Core;
using GalraNo.Hie.Gateway.Administration.Models;
using GalraNo.Hie.Gateway.Administration.Models.PixModel;
using GalraNo.Hie.Gateway.Administration.Models.XdsModel;
using GalraNo.Hie.Gateway.Administration.Utils;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;


namespace GalraNo.Hie.Gateway.Administration.Controllers
{
	/// <summary>
	/// Passes the admin channel service to BaseController and also keeps its own reference for
	/// every service call made in this class.
	/// </summary>
	public class HomeController : BaseController
	{
		/// <summary>
		/// Holds the admin channel service proxy. The factory constructor gets it through a second
		/// AdminChannelUtil call, separate from the one that feeds the base constructor. Db checks
		/// this field for null before using it.
		/// </summary>
		private readonly IHieGatewayConfiguration adminChannelService;
		private readonly ILog logger;
		private readonly IMappingEngine mapper;

		/// <summary>
		/// Maps a wizard step model's runtime type to the case number that
		/// GenericNewRhioCreationStepValidate switches on. Only the constructor that takes a
		/// service factory fills it; the other constructor leaves it null. A type not listed here
		/// makes the dictionary lookup throw KeyNotFoundException.
		/// </summary>
		private readonly Dictionary<Type, int> typeDict;


		/// <summary>
		/// Rollback bookkeeping for the add-recipient paths. The ids start empty and the flag
		/// starts false on each new controller instance, and only the add helpers set them, so the
		/// update paths never trigger deletions in the catch blocks.
		/// </summary>
		private Guid hieRecipientId = Guid.Empty;
		private Guid inboundReferralRecipientId = Guid.Empty;
		private bool hieRecipientCreated;

		/// <summary>
		/// Builds the controller from a service factory. The null checks run only after the base
		/// initializer has already passed serviceFactory to AdminChannelUtil. This constructor is
		/// the only one that sets UserContext and typeDict.
		/// </summary>
		public HomeController(IMappingEngine mapper, IAdminChannelServiceFactory serviceFactory, ILog logger) : base(AdminChannelUtil.GetAdminChannelService(serviceFactory))
		{
			if (mapper == null) throw new ArgumentNullException("mapper");
			if (serviceFactory == null) throw new ArgumentNullException("serviceFactory");
			if (logger == null) throw new ArgumentNullException("logger");
			this.mapper = mapper;
			this.logger = logger;
            // Consent, practice, provider and referral methods share this context. Other actions
            // build a fresh UserContextDto inline with the same app identifier.
            UserContext = new UserContextDto() { AppIdentifier = AppIdentifier.Value };
            this.adminChannelService = AdminChannelUtil.GetAdminChannelService(serviceFactory);
			// Code 4 stands for the contract ContentGeneration type, not the view model, because
			// the content-generation step is mapped to the contract type before it reaches the
			// generic validator.
			typeDict = new Dictionary<Type, int>()
						   {
							   {typeof (PixModel), 0},
							   {typeof (XdsModel), 1},
							   {typeof (AuditModel), 2},
							   {typeof (GalraNoServiceModel), 3},
							   {typeof (GalraNo.Hie.Gateway.Contracts.Configuration.ContentGeneration), 4}
						   };
		}

		/// <summary>
		/// Takes a ready service instance. The logger is not null-checked here, and UserContext and
		/// typeDict keep their defaults (null).
		/// </summary>
		public HomeController(IMappingEngine mapper, IHieGatewayConfiguration adminChannelService, ILog logger)
			: base(adminChannelService)
		{
			if (mapper == null) throw new ArgumentNullException("mapper");
			if (adminChannelService == null) throw new ArgumentNullException("adminChannelService");
			this.mapper = mapper;
			this.adminChannelService = adminChannelService;
			this.logger = logger;
		}

		/// <summary>
		/// Read by every method that passes UserContext instead of building its own UserContextDto.
		/// </summary>
		private UserContextDto UserContext{ get; set; }

		[HttpGet]
		public ActionResult ThirdParyComponentUsedUrl()
		{
			// Returns the resource string as raw content, not a view, so the caller receives only
			// the URL text.
			return new ContentResult {Content = HieGcwResource.ThirdPartyComponentUrl};
		}

		/// <summary>
		/// Shows the header page. When the DiscoveryServiceUrl app setting is empty, the model has
		/// no URL and no version. Otherwise the setting is parsed, and the gateway is contacted on
		/// every request to read its version. A failing service call is not caught and propagates
		/// out of the action.
		/// </summary>
		public ActionResult Index()
		{
			var model = new HieConfigHeader();
			var url = ConfigurationManager.AppSettings["DiscoveryServiceUrl"];
			if (!url.IsNullOrEmpty())
			{
				Uri uri;
				// RelativeOrAbsolute also accepts relative strings, so only text that is not a URI
				// of either kind reaches the throw below.
				if (Uri.TryCreate(ConfigurationManager.AppSettings["DiscoveryServiceUrl"], UriKind.RelativeOrAbsolute, out uri))
				{
					model.DiscoveryServiceUrl = uri;
				}
				else
				{
					throw new Exception("Invalid discovery service URI " + ConfigurationManager.AppSettings["DiscoveryServiceUrl"]);
				}

				// A factory is created per request using the app identifier. The version shown
				// comes straight from the live discovery service.
				HieGatewayServiceFactory factory = new HieGatewayServiceFactory(AppIdentifier.Value);
                var discoveryService = factory.CreateDiscoveryServiceClient(model.DiscoveryServiceUrl);
				model.HieGatewayVersion = discoveryService.GetHieGatewayVersion();
			}
			return View(model);
		}

		/// <summary>
		/// Saves a new discovery-service URL in two phases. First it proves the URL works by asking
		/// that service for its version. Only if that succeeds does it write the value into the
		/// site's root web.config. The reply is plain text beginning "Success" or "Failed:", which
		/// the page can check.
		/// </summary>
		[HttpPost]
		public ActionResult Index(string DiscoveryServiceUrl)
		{

            try
            {

                HieGatewayServiceFactory factory = new HieGatewayServiceFactory(AppIdentifier.Value);
                // new Uri throws on malformed input. The bare catch below treats that the same way
                // as an unreachable service.
                var discoveryService = factory.CreateDiscoveryServiceClient(new Uri(DiscoveryServiceUrl));
                // The returned version is discarded; the call only checks that the endpoint
                // answers.
                discoveryService.GetHieGatewayVersion();
            }
            catch
            {

                // Returns before the configuration is touched, so a bad URL is never saved.
                return new ContentResult { Content = "Failed: Invalid discovery service URL {0}".FormatStr(DiscoveryServiceUrl) };

            }


            try
			{
                // "~" opens the application root web.config for editing, separate from the
                // read-only ConfigurationManager view used in the GET action.
                var webConfig = WebConfigurationManager.OpenWebConfiguration("~");

				// The indexer returns null when the key is not already in appSettings, so setting
				// Value then throws and is reported through the catch below as a failure.
				webConfig.AppSettings.Settings["DiscoveryServiceUrl"].Value = DiscoveryServiceUrl;
				webConfig.Save();

			}
			catch (Exception exc)
			{
				logger.Error(exc.Message, exc);
                return new ContentResult { Content = "Failed: {0}".FormatStr(exc.Message) };
			}

            return new ContentResult { Content = "Success"};

        }

		/// <summary>
		/// Loads the stored connection string and splits it into fields with
		/// SqlConnectionStringBuilder so the form can edit server, database and credentials
		/// separately. Any service or parsing error is logged, flashed, and sends the user back to
		/// Index.
		/// </summary>
		public ActionResult Db()
		{
			if (adminChannelService == null)
			{
				return RedirectToAction("Index");
			}
			try
			{
				var getDbConfigurationResponse = adminChannelService.GetDbConfiguration(new GetDbConfigurationRequest {UserContext = new UserContextDto{AppIdentifier = AppIdentifier.Value} });
				var connectionString = getDbConfigurationResponse.ConnectionString;
				// SqlConnectionStringBuilder throws ArgumentException on a malformed string; the
				// catch below handles it.
				var stringBuilder = new SqlConnectionStringBuilder(connectionString);
				var model = mapper.Map<SqlConnectionStringBuilder, DbConfig>(stringBuilder);
				// Copies the stored password into the confirmation field so a form that compares
				// the two passes without retyping.
				model.ConfirmPassword = model.Password;
				return View(model);
			}
			catch (Exception exc)
			{
				logger.Error(exc.Message,exc);
				FlashHelpers.FlashError(this, exc.Message);

				return RedirectToAction("Index");
			}
		}

		/// <summary>
		/// Handles both form buttons. "Save" persists the connection string and redirects with a
		/// flash message. Any other value runs a connection test and answers with JSON
		/// {IsSuccessfull, Message} without saving anything.
		/// </summary>
		[HttpPost]
		public ActionResult Db(DbConfig model, string button = null)
		{

			// Model-state errors are turned into a JSON failure only when no button value came
			// with the post; when a button value is present, processing continues even if the
			// model state is invalid.
			if (!ModelState.IsValid && button == null)
			{
                // Collects every error message from every field into one line; for example, errors
                // "Server required" and "Password required" become "Server required Password
                // required".
                var message = string.Join(" ", ModelState.Keys.SelectMany(key => ModelState[key].Errors).Select(e => e.ErrorMessage).ToArray());
                return new JsonResult { Data = new { IsSuccessfull = false, Message = message } };
			}

			
			try
			{
				// Rebuilds the connection string from the form fields; both the save and the test
				// requests carry the same string.
				var stringBuilder = mapper.Map<DbConfig, SqlConnectionStringBuilder>(model);
                var request = new SaveDbConfigurationRequest() { ConnectionString = stringBuilder.ConnectionString, UserContext = new UserContextDto { AppIdentifier = AppIdentifier.Value } };
                // Exact, case-sensitive match; "save" in lower case falls through to the test
                // branch.
                if (button == "Save")
				{
                    try
                    {
                        adminChannelService.SaveDbConfiguration(request);
						FlashHelpers.FlashInfo(this, "DB configuration Updated");
						return RedirectToAction("Db");
                    }
                    catch(Exception exc)
                    {

                        logger.Error(exc.Message, exc);
                        FlashHelpers.FlashError(this, exc.Message);
						return RedirectToAction("Db");
                    }
				}

                

                //the only alternative is that buttom value is "Test"
                try
                {
                    var testDbConfigurationResponse = adminChannelService.TestDbConfiguration(request);
                    // The JSON keeps the IsSuccessfull spelling used by the validation branch
                    // above, so callers can read both replies the same way.
                    return new JsonResult { Data = new { IsSuccessfull = testDbConfigurationResponse.IsSuccessful , Message = testDbConfigurationResponse.Message } };
                }
                catch (Exception exc)
                {

                    // Test failures are returned, not logged, so an unreachable database shows as
                    // IsSuccessfull false with the exception text.
                    return new JsonResult { Data = new { IsSuccessfull = false, Message = exc.Message }};
                }

			}
			catch (Exception exc)
			{
				logger.Error(exc.Message, exc);
				FlashHelpers.FlashError(this, exc.Message);

			}
			return RedirectToAction("Db");

		}

		/// <summary>
		/// Final submit of the new-RHIO wizard. It loads the whole HIE configuration, rejects a
		/// name that is already used, appends the new RHIO built from each wizard section, and
		/// saves the complete configuration back. On success it replies with JSON that includes a
		/// RedirectUrl to the new RHIO's configuration page. Any exception becomes {IsError true,
		/// Message}.
		/// </summary>
		[HttpPost]
        public ActionResult NewRhio(NewRhio model, FormCollection form, object repositoryList)
		{
		
            try
            {
                var userContext = new UserContextDto {AppIdentifier = AppIdentifier.Value};

                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = userContext});
                // Names are compared ignoring case, so "North" is rejected when "NORTH" already
                // exists.
                if (config.Rhios.Any(r => r.Id.Equals(model.Name, StringComparison.OrdinalIgnoreCase)))
                {
                    return new JsonResult { Data = new { IsError = true, Message = string.Format("The RHIO with the name {0} already exist. Rhio name must be unique.", model.Name) } };
                }

                if (model.RhioInformation.IsDefault)
                {
                    // Clears the flag on every existing RHIO before the new default is added, so
                    // after saving the new RHIO is the only default. The change lives only in the
                    // local copy until SaveConfiguration succeeds.
                    config.Rhios.ForEach(m => m.IsDefault = false);
                }


                if (model.XdsConfiguraiton != null && model.XdsConfiguraiton.LocalCommunity != null)
                {
                    var serializer = new JavaScriptSerializer();
                    // Repositories arrive separately from the bound model: repositoryList is bound
                    // as a string array whose first element is a JSON array of RepositoryModel. If
                    // it is not a string array, the cast throws and the error is returned as JSON.
                    var repositories = (List<RepositoryModel>)serializer.Deserialize(((string[])repositoryList)[0],
                                                 typeof(List<RepositoryModel>));
                    model.XdsConfiguraiton.LocalCommunity.Repositories = repositories;
                }

                // A missing description is stored as an empty string. Each section is mapped from
                // its view model to the contract type the service stores.
                config.Rhios.Add(new Rhio(model.Name, model.RhioInformation.Description ?? "")
                {
                    Audit = mapper.Map<AuditModel, Audit>(model.AuditConfiguration),
                    Content = mapper.Map<GalraNo.Hie.Gateway.Administration.Models.ContentGeneration, GalraNo.Hie.Gateway.Contracts.Configuration.ContentGeneration>(model.ContentGenerationConfiguration),
                    ExternalSystemId = model.RhioInformation.ExternalSystemId,
                    IsDefault = model.RhioInformation.IsDefault,
                    GalraNo = mapper.Map<GalraNoServiceModel, GalraNoService>(model.GalraNoServiceConfiguration),
                    Pix = mapper.Map<PixModel, Pix>(model.PixConfiguration),
                    Xds = mapper.Map<XdsModel, Xds>(model.XdsConfiguraiton)
                });
                // The service receives the full configuration, including every existing RHIO and
                // any IsDefault changes made above.
                adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = userContext});
				var message = string.Format("The RHIO {0} was created.", model.Name);
				// The flash message is set even though the reply is JSON, so it appears on the
				// page the caller loads from RedirectUrl.
				FlashHelpers.FlashInfo(this, message);
                return new JsonResult { Data = new { IsError = false, Message = message, RedirectUrl = Url.Action("Index", "RhioConfig", new { rhioName = model.Name }) } };
			}
			catch (Exception exc)
			{
				var msg = exc.Message;
				logger.Error(msg, exc);
                return new JsonResult { Data = new { IsError = true, Message = msg } };
			}
        }

		/// <summary>
		/// Builds an empty wizard model in which every nested section and sub-object is created up
		/// front, so the step views can bind deep property paths without finding nulls. PIX
		/// defaults to HL7 version 3, and the content-generation defaults come from mapping a fresh
		/// contract ContentGeneration object.
		/// </summary>
		public ActionResult NewRhio()
		{
			var codeSetValues = GetCertificateList();
            var externalSystemsSelected = GetExternalSystemsList();
			var model = new NewRhio
            {
    			RhioInformation = new RhioGeneralProperties{ExternalSystemslist = new SelectedItemList()},
				PixConfiguration = new PixModel
				{
					Version = Hl7VersionModel.V3,
					V3 = new PixV3Model
					{
						ApplicationInfo = new ApplicationInfoModel
						{
							SendingSystem = new SystemInfoModel(),
							ExternalSystem = new SystemInfoModel()
						},
						MessageHeader = new MessageHeaderModel {Receiving = new HeaderElementModel(), Sending = new HeaderElementModel()},
						PatientFeed = new PatientFeedModel(),
						PixQuery = new PixQueryModel(),
						Pdq = new PdqModel(),
						Saml =	new SamlModel()
					},
					V2 = new PixV2Model
					{
						ApplicationInfo =
							new ApplicationInfoModel {SendingSystem = new SystemInfoModel(), ExternalSystem = new SystemInfoModel()},
						MessageHeader = new MessageHeaderModel {Sending = new HeaderElementModel(), Receiving = new HeaderElementModel()},
						PdqQueryTransport = new TransportElementModel(),
						PixFeedTransport = new TransportElementModel(),
						PixQueryTransport = new TransportElementModel()
					}
				},
				XdsConfiguraiton =
					new XdsModel
					{
						LocalCommunity = new LocalCommunityModel(),
						PublishingRepository = new PublishingRepositoryModel(),
						CrossCommunity =
							new CrossCommunityModel { InitiatingGatewayQuery = new InitiatingGatewayQueryModel(), InitiatingGatewayRetrieve = new InitiatingGatewayRetrieveModel() },
						Saml = new SamlModel()
					},
				GalraNoServiceConfiguration =
					new GalraNoServiceModel(),
				ContentGenerationConfiguration =
					mapper.Map<GalraNo.Hie.Gateway.Contracts.Configuration.ContentGeneration, GalraNo.Hie.Gateway.Administration.Models.ContentGeneration>(new GalraNo.Hie.Gateway.Contracts.Configuration.ContentGeneration()),
				AuditConfiguration = new AuditModel()
			};
			// The PIX v3 and XDS SAML sections get their own list objects filled from the same
			// certificate values, so both offer the same choices.
			model.PixConfiguration.V3.Saml.CertificateList = new SelectedItemList();
			model.PixConfiguration.V3.Saml.CertificateList.AddRange(codeSetValues);

			model.XdsConfiguraiton.Saml.CertificateList = new SelectedItemList();
			model.XdsConfiguraiton.Saml.CertificateList.AddRange(codeSetValues);

			// One terminology list feeds all three code-set dropdowns below, each in its own
			// SelectedItemList.
			var terminologies = GetGalraNoCodeSetListItems();

			// terminologies
			model.GalraNoServiceConfiguration.Terminologies = new TerminologiesModel {ClassCodeSetList = new SelectedItemList()};
			model.GalraNoServiceConfiguration.Terminologies.ClassCodeSetList.AddRange(terminologies);
			model.GalraNoServiceConfiguration.Terminologies.ConfidentialityCodeSetList = new SelectedItemList();
			model.GalraNoServiceConfiguration.Terminologies.ConfidentialityCodeSetList.AddRange(terminologies);
			model.GalraNoServiceConfiguration.Terminologies.PracticeSettingsCodeSetList = new SelectedItemList();
			model.GalraNoServiceConfiguration.Terminologies.PracticeSettingsCodeSetList.AddRange(terminologies);

			model.RhioInformation.ExternalSystemslist.AddRange(externalSystemsSelected);
			
			InitCertificatesSelection("Security");

			return View(model);
		}

		/// <summary>
		/// Reads both the gateway logger settings and the advanced logging options in one service
		/// call. On failure it logs, flashes the error and falls back to Index.
		/// </summary>
		public ActionResult LoggingConfig()
		{
		    try
		    {
		        var model = new LoggerModel();

		        var request = new GetLoggerConfigurationRequest {UserContext = new UserContextDto {AppIdentifier = AppIdentifier.Value}};
		        var getLoggerConfigurationResponse = adminChannelService.GetLoggerConfiguration(request);
		        model.Logging = getLoggerConfigurationResponse.HieGatewayLoggerConfiguration;
		        model.Advanced = getLoggerConfigurationResponse.AdvancedLoggingOptions;
		        return View(model);
		    }
		    catch (Exception exc)
		    {
		        logger.Error(exc.Message, exc);
		        FlashHelpers.FlashError(this, exc.Message);
		        return RedirectToAction("Index");
		    }     
		}

		/// <summary>
		/// Sends both logging sections back together. The action always redirects to the GET page;
		/// the outcome appears only as a flash message.
		/// </summary>
		[HttpPost]
		public ActionResult LoggingConfig(LoggerModel loggerConfiguration)
		{
			try
			{
				var request = new SaveLoggerConfigurationRequest
                {
                    AdvancedLoggingOptions = loggerConfiguration.Advanced,
                    HieLoggerConfiguration = loggerConfiguration.Logging,
                    UserContext = new UserContextDto { AppIdentifier = AppIdentifier.Value }
                };
				adminChannelService.SaveLoggerConfiguration(request);
				FlashHelpers.FlashInfo(this, "Logging Configuration Updated");
			}
			catch (Exception exc)
			{
				logger.Error(exc.Message, exc);
				FlashHelpers.FlashError(this, exc.Message);
			}
		    return RedirectToAction("LoggingConfig");
		}

        [HttpGet]
        public ActionResult CreateExternalPractice()
        {
            // Returned as a partial view with an empty model, so it can be placed inside another
            // page.
            var model = new ExternalPracticeCreate();
            return PartialView(model);
        }

        /// <summary>
        /// Creates an external practice. Invalid model state is raised as a FaultException so it
        /// shares the catch path with service faults. Only FaultException is caught, so any other
        /// exception propagates. On success the reply is plain "Success"; on failure it is a JSON
        /// string that starts "Problem in Creating External Practice-".
        /// </summary>
        [HttpPost]
        public ActionResult CreateExternalPractice(Administration.Models.ExternalPracticeCreate practice)
        {
            try
            {
                if (!ModelState.IsValid)
                {
                    throw new FaultException(GetModelException());
                }
                // Audit fields are fixed after mapping: creator and modifier 0, and
                // DeleteIndicator "N" marks the record as active.
                var practiceRequest = mapper.Map<ExternalPracticeCreate, ExternalPracticeDto>(practice);

                practiceRequest.CreatedBy = 0;
                practiceRequest.ModifiedBy = 0;
                practiceRequest.DeleteIndicator = "N";
                practiceRequest.UserContext = UserContext;

                adminChannelService.CreateExternalPractice(practiceRequest);
            }
            catch (FaultException exc)
            {
                logger.Error(exc.Message, exc);
                return new JsonResult { Data = string.Format("Problem in Creating External Practice- {0}", exc.Message), JsonRequestBehavior = JsonRequestBehavior.AllowGet };
            }
            return new ContentResult {Content = "Success"};
        }

        /// <summary>
        /// Serves the external-practice dropdown items as JSON to GET requests. The list starts
        /// with a blank entry and an "--- Add New ---" entry. Only service faults are caught.
        /// </summary>
        [HttpGet]
        public JsonResult GetExternalPractices()
        {
            try
            {
                return new JsonResult
                {
                    Data = GetExternalPracticeInfos(),
                    JsonRequestBehavior = JsonRequestBehavior.AllowGet
                };
            }
            catch (FaultException exc)
            {
                logger.Error(exc.Message, exc);
                return new JsonResult { Data = string.Format("Problem in fetching External PracticeId Info- {0}", exc.Message), JsonRequestBehavior = JsonRequestBehavior.AllowGet };
            }
        }

		/// <summary>
		/// Builds the provider dropdown sorted by last name. Each item shows "Last First Middle",
		/// for example "Smith John A" with value "42", and a null middle name leaves a trailing
		/// space. A blank item always comes first, so an empty service result still produces a
		/// one-item list.
		/// </summary>
		private SelectedItemList GetProviderInfos()
		{
			var providerRequest = new ProviderMasterRequest { UserContext = UserContext };
			var providerResult = from p in adminChannelService.ListAllProviders(providerRequest)
								 orderby p.LastName
								 select p;
			// The query is enumerated twice, once for this count and again by ToList below, so the
			// sort runs twice; the service call itself happens once, when the query is built.
			if (providerResult.Count() > 0)
			{
				var providerItems = providerResult.Select(provider => new SelectListItem
				{
					Text = string.Format("{0} {1} {2}", provider.LastName, provider.FirstName, provider.MiddleName),
					Value = provider.ProviderId.ToString()
				});
			    var providerlist = providerItems.ToList();
                providerlist.Insert(0, new SelectListItem { Text = "", Value = "" });
				return new SelectedItemList(providerlist);
			}
		    return new SelectedItemList { new SelectListItem { Text = "", Value = "" } };
		}

		/// <summary>
		/// Builds the practice dropdown sorted by practice name. Each item is formatted
		/// "Name,City-Zip" and uses the practice id as its value, with a blank first entry and a
		/// blank-only list when there are no practices.
		/// </summary>
		private SelectedItemList GetPracticeInfos()
		{
			var practiceRequest = new PracticeRequest { UserContext = UserContext };
			var practiceResult = from p in adminChannelService.GetPracticesInfo(practiceRequest)
								 orderby p.PracticeName
								 select p;
			if (practiceResult.Any())
			{
				var practiceItems = practiceResult.Select(practice => new SelectListItem
				{
					Text = string.Format("{0},{1}-{2}", practice.PracticeName, practice.City, practice.Zip),
					Value = practice.PracticeId
				});
				var data = new SelectedItemList(practiceItems);
				data.Insert(0, new SelectListItem { Text = "", Value = "" });
				return data;
			}

			return new SelectedItemList { new SelectListItem { Text = "", Value = "" } };
		}

		/// <summary>
		/// Builds the external-practice dropdown sorted by practice name. There is no empty check,
		/// so with no practices the list holds only the two fixed entries.
		/// </summary>
		private SelectedItemList GetExternalPracticeInfos()
		{
			var extPracticeRequest = new ExternalPracticeRequest { UserContext = UserContext };
			var result = from p in adminChannelService.GetExternalPracticeInfo(extPracticeRequest)
									 orderby p.PracticeName
									 select p;
			var practiceList = new SelectedItemList(result.Select(practice => new SelectListItem
			{
				Text = GetFullPractice(practice.PracticeName, practice.City, practice.State),
				Value = practice.ExternalPracticeId,
				
			}));
			// Both inserts go to index 0, so the final order is the blank entry, then "--- Add New
			// ---", then the sorted practices.
			practiceList.Insert(0, new SelectListItem { Text = "--- Add New ---", Value = "" });
			practiceList.Insert(0, new SelectListItem { Text = "", Value = "" });
			return practiceList;
		}

		/// <summary>
		/// Formats a practice label and cuts the state to its first two characters. For example,
		/// ("Clinic", "Town", "Texas") gives "Clinic,Town,Te", and a blank or whitespace state
		/// gives "Clinic,Town".
		/// </summary>
		private static string GetFullPractice(string practiceName, string city, string state)
		{
			var data = !string.IsNullOrWhiteSpace(state) ? string.Format("{0},{1},{2}", practiceName, city, state.Length > 2 ? state.Substring(0, 2) : state) : string.Format("{0},{1}", practiceName, city);
			return data;
		}

		/// <summary>
		/// Validates one wizard step, chosen by the step name the client sends. Every configurable
		/// step first honours its SkipConfiguration flag and answers "Skip Validation" without
		/// error. The general-info step is checked locally against the current configuration; the
		/// other steps are mapped to contract types and checked by the service. An unrecognised
		/// step name gives IsError true.
		/// </summary>
		[HttpPost]
		public JsonResult NewRhioCreationValidate(NewRhio stepData, string step , object repositoryList)
		{
			logger.Debug(string.Format("Validating step {0} of new RHIO creation wizard", step));


					switch (step)
					{
						case "generalRhioInfo": // general info step
							// Loads the saved configuration so the new name and external system
							// can be compared with existing RHIOs.
							var userContext = new UserContextDto {AppIdentifier = AppIdentifier.Value};

							var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = userContext});
							return ValidateRHIOGeneralInfo(config, stepData);
						case "pixStep":
							if (stepData.PixConfiguration != null && stepData.PixConfiguration.SkipConfiguration)
							{
					            return new JsonResult { Data = new { IsError = false, Message = "Skip Validation" } };
							}
		                    return GenericNewRhioCreationStepValidate(stepData.PixConfiguration);
						case "xdsStep":
							if (stepData.XdsConfiguraiton != null && stepData.XdsConfiguraiton.SkipConfiguration)
							{
                                return new JsonResult { Data = new { IsError = false, Message = "Skip Validation" } };
							}

							// As on final submit, the repository list comes as a JSON string in
							// the first element of repositoryList and is attached to the local
							// community before validation.
							if (stepData.XdsConfiguraiton.LocalCommunity != null)
							{
								var serializer = new JavaScriptSerializer();
								var repositories = (List<RepositoryModel>)serializer.Deserialize(((string[])repositoryList)[0],
											 typeof(List<RepositoryModel>));
								stepData.XdsConfiguraiton.LocalCommunity.Repositories = repositories;
							}

		                    return GenericNewRhioCreationStepValidate(stepData.XdsConfiguraiton);
						case "ngStep":
							if (stepData.GalraNoServiceConfiguration != null && stepData.GalraNoServiceConfiguration.SkipConfiguration)
							{
                                return new JsonResult { Data = new { IsError = false, Message = "Skip Validation" } };
							}
		                    return GenericNewRhioCreationStepValidate(stepData.GalraNoServiceConfiguration);
						case "contentGenStep":
							if (stepData.ContentGenerationConfiguration != null && stepData.ContentGenerationConfiguration.SkipConfiguration)
							{
                                return new JsonResult { Data = new { IsError = false, Message = "Skip Validation" } };
							}
							// Content generation is mapped to the contract type here, so typeDict
							// gives it code 4 and the generic validator passes it through
							// unchanged.
							return GenericNewRhioCreationStepValidate(mapper.Map<GalraNo.Hie.Gateway.Administration.Models.ContentGeneration, GalraNo.Hie.Gateway.Contracts.Configuration.ContentGeneration>(stepData.ContentGenerationConfiguration));
						case "auditStep":
							if (stepData.AuditConfiguration != null && stepData.AuditConfiguration.SkipConfiguration)
							{
                                return new JsonResult { Data = new { IsError = false, Message = "Skip Validation" } };
							}
		                    return GenericNewRhioCreationStepValidate(stepData.AuditConfiguration);
                        default:
                            return new JsonResult { Data = new { IsError = true, Message = string.Format("Unknown step {0}", step) } };
					}
		}

		/// <summary>
		/// Converts a step's view model to its contract type using the typeDict code (0 Pix, 1 Xds,
		/// 2 Audit, 3 GalraNoService), writes it to the log through ObjectDumper, and asks the
		/// service to validate it. Code 4 has no case, so a ContentGeneration object is sent
		/// exactly as received.
		/// </summary>
		private JsonResult GenericNewRhioCreationStepValidate(object  stepData)
		{
			switch (typeDict[stepData.GetType()])
			{
				case 0:
					stepData = mapper.Map<PixModel, GalraNo.Hie.Gateway.Contracts.Configuration.Pix.Pix>(((PixModel) stepData));
					break;
				case 1:
					stepData = mapper.Map<XdsModel, Xds>(((XdsModel) stepData));
					break;
				case 2:
					stepData = mapper.Map<AuditModel, Audit>(((AuditModel) stepData));
					break;
				case 3:
					stepData = mapper.Map<GalraNoServiceModel, GalraNoService>(((GalraNoServiceModel) stepData));
					break;
			}

			ObjectDumper.Write(stepData, 3, logger);
		    
				var result =
					adminChannelService.ValidateConfiguration(new ValidateConfigurationRequest
                    {
                        HieConfiguration = stepData,
                        UserContext = new UserContextDto { AppIdentifier = AppIdentifier.Value }
                    });
		// The service returns its messages as one string, where an empty string means the step is
		// valid.
		if (result.Length > 0)
		{
			logger.Warn(string.Format("Validation error: {0}", result));
		}
		// Each ";" becomes an HTML line break; for example, "Url required;Port invalid" is shown
		// as two lines, and IsError is true because the text is not empty.
		return new JsonResult {Data = new { IsError = result.Length > 0, Message = result.Replace(";", "<br/>")}};
		}


		/// <summary>
		/// Returns the consent-rule grid as a partial view for refreshing the page in place. It
		/// loads the same data and applies the same label translation as HieConsentRule.
		/// </summary>
		public ActionResult RefreshHieConsentRules()
		{
			var hieConsentRuleList = new List<HieConsentRule>();

				var hieConsentRequest = new HieConsentRequest { UserContext = UserContext };
				// Rules are ordered by practice id. The full HIE configuration is fetched as well
				// so each rule can show its RHIO name.
				var hieConsentRuleInfoResult = from hieConsentRule in adminChannelService.GetHieConsentRules(hieConsentRequest)
											   orderby hieConsentRule.PracticeId
											   select hieConsentRule;

			    var getHieConfigurationRequest = new GetHieConfigurationRequest { UserContext = UserContext};
                var hieConfigurationResponse = adminChannelService.GetHieConfiguration(getHieConfigurationRequest);


				hieConsentRuleList.AddRange(hieConsentRuleInfoResult.Select(rule => mapper.Map<HieConsentRuleDto, HieConsentRule>(rule)));


				foreach (var rule in hieConsentRuleList)
				{
					// Stored codes are replaced with display labels: consent type "P" becomes
					// Publish and any other value Access; default effect "Y" becomes Share,
					// otherwise "Do not share"; enforcement "Y" becomes Local, otherwise External.
					// These objects are for display only; the edit form reloads the rule by id to
					// get the raw codes.
					rule.ConsentTypeCode = rule.ConsentTypeCode.Equals("P") ? "Publish" : "Access";
					rule.DefaultEffectCode = rule.DefaultEffectCode.Equals("Y") ? "Share" : "Do not share";
					rule.EnforceLocalIndicator = rule.EnforceLocalIndicator.Equals("Y") ? "Local" : "External";

				    // Matches a RHIO by comparing its external system id, as a string, with the
				    // rule's external system id. When no RHIO matches, RhioName keeps its mapped
				    // value.
				    var rhio = hieConfigurationResponse.Rhios.FirstOrDefault(r => r.ExternalSystemId.ToString() == rule.ExternalSystemId);
				    if (rhio != null)
				    {
				        rule.RhioName = rhio.Id;
				    }

				}

		return PartialView("HieConsentGridView", hieConsentRuleList);

		}

        /// <summary>
        /// Full-page version of the consent-rule grid, with the same ordering, code-to-label
        /// translation and RHIO-name lookup as RefreshHieConsentRules.
        /// </summary>
        public ActionResult HieConsentRule()
        {
            var hieConsentRuleList = new List<HieConsentRule>();

            var hieConsentRequest = new HieConsentRequest { UserContext = UserContext };
            var hieConsentRuleInfoResult = from hieConsentRule in adminChannelService.GetHieConsentRules(hieConsentRequest)
                                           orderby hieConsentRule.PracticeId
                                           select hieConsentRule;

            var getHieConfigurationRequest = new GetHieConfigurationRequest { UserContext = UserContext };
            var hieConfigurationResponse = adminChannelService.GetHieConfiguration(getHieConfigurationRequest);


            hieConsentRuleList.AddRange(hieConsentRuleInfoResult.Select(rule => mapper.Map<HieConsentRuleDto, HieConsentRule>(rule)));


            foreach (var rule in hieConsentRuleList)
            {
                rule.ConsentTypeCode = rule.ConsentTypeCode.Equals("P") ? "Publish" : "Access";
                rule.DefaultEffectCode = rule.DefaultEffectCode.Equals("Y") ? "Share" : "Do not share";
                rule.EnforceLocalIndicator = rule.EnforceLocalIndicator.Equals("Y") ? "Local" : "External";

                var rhio = hieConfigurationResponse.Rhios.FirstOrDefault(r => r.ExternalSystemId.ToString() == rule.ExternalSystemId);
                if (rhio != null)
                {
                    rule.RhioName = rhio.Id;
                }

            }

            return View(hieConsentRuleList);
        }

        /// <summary>
        /// Saves an edited consent rule. Description, practice and external system are checked in
        /// that order, and the first missing one ends the request with its own "Failed:" message.
        /// Replies are plain text, "Success" or "Failed: ...".
        /// </summary>
        [HttpPost]
        public ActionResult EditHieConsentRule(HieConsentRule hieConsentRuleModel)
        {
            if (hieConsentRuleModel.Description.IsNullOrEmpty())
            {
                return new ContentResult { Content = "Failed: Please enter HIE consent description" };
            }

            if (hieConsentRuleModel.PracticeId.IsNullOrEmpty())
            {
                return new ContentResult { Content = "Failed: Please select practice id" };
            }

            if (hieConsentRuleModel.ExternalSystemId.IsNullOrEmpty())
            {
                return new ContentResult { Content = "Failed: Please select external system id" };
            }

            try
            {   
                // Before mapping, the audit ids are forced to 0 and LevelCode to "P" on every
                // save; the add action does the same.
                hieConsentRuleModel.CreatedBy = 0;
                hieConsentRuleModel.ModifiedBy = 0;
                hieConsentRuleModel.LevelCode = "P";

                var ruleToUpdate = mapper.Map<HieConsentRule, HieConsentRuleDto>(hieConsentRuleModel);
                var userContext = new HieConsentRequest { UserContext = UserContext };
                adminChannelService.EditHieConsentRule(userContext, ruleToUpdate);
            }
            catch (Exception exc)
            {
                var msg = exc.Message;
                logger.Error(msg, exc);
                return new ContentResult { Content = "Failed: {0}".FormatStr(msg) };
            }

            return new ContentResult { Content = "Success" };
        }

        /// <summary>
        /// Loads one rule by id and builds every dropdown with the matching option marked as
        /// selected. Matching uses exact, case-sensitive string equality between each option value
        /// and the rule's stored code, so the raw codes ("A"/"P", "Y"/"N") must still be on the
        /// model at this point.
        /// </summary>
        [HttpGet]
        public ActionResult EditHieConsentRule(int id)
        {
            var request = new HieConsentRequest { UserContext = UserContext };
            var hieConsentDto = adminChannelService.GetHieConsentRuleById(request, id);
            var editHieConsentRuleModel = mapper.Map<HieConsentRuleDto, HieConsentRule>(hieConsentDto);

            var practiceList = GetPracticeInfos();
            // This list has its first item's text blanked by GetExternalSystems, giving an empty
            // first option like the practice list.
            var externalSystemsList = GetExternalSystems();
            foreach (var selectedItem in practiceList)
            {
                if (selectedItem.Value.Equals(editHieConsentRuleModel.PracticeId))
                {
                    selectedItem.Selected = true;
                }
            }

            editHieConsentRuleModel.PracticeList = practiceList;

            foreach (var selectedItem in externalSystemsList)
            {
                if (selectedItem.Value.Equals(editHieConsentRuleModel.ExternalSystemId))
                {
                    selectedItem.Selected = true;
                }
            }
            editHieConsentRuleModel.ExternalSystemList = externalSystemsList;

            var consentEntryTypeList = GetHieConsentEntryTypeListItems();
            foreach (var selectedItem in consentEntryTypeList)
            {
                if (selectedItem.Value.Equals(editHieConsentRuleModel.ConsentTypeCode))
                {
                    selectedItem.Selected = true;
                }
            }

            var defaultEffectCodeList = GetHieDefaultEffectCodeListItems();
            foreach (var selectedItem in defaultEffectCodeList)
            {
                if (selectedItem.Value.Equals(editHieConsentRuleModel.DefaultEffectCode))
                {
                    selectedItem.Selected = true;
                }
            }

            var enforceLocalIndicatorList = GetHieEnforceLocalIndicatorListItems();
            foreach (var selectedItem in enforceLocalIndicatorList)
            {
                if (selectedItem.Value.Equals(editHieConsentRuleModel.EnforceLocalIndicator))
                {
                    selectedItem.Selected = true;
                }
            }

            editHieConsentRuleModel.ConsentTypeCodeList = consentEntryTypeList;
            editHieConsentRuleModel.DefaultEffectCodeList = defaultEffectCodeList;
            editHieConsentRuleModel.EnforceLocalIndicatorList = enforceLocalIndicatorList;

            return View(editHieConsentRuleModel);
        }


        /// <summary>
        /// Empty add form: each dropdown is filled and nothing is pre-selected.
        /// </summary>
        [HttpGet]
        public ActionResult AddHieConsentRule()
        {
            var model = new HieConsentRule
                            {
                                PracticeList = GetPracticeInfos(),
                                ConsentTypeCodeList = GetHieConsentEntryTypeListItems(),
                                DefaultEffectCodeList = GetHieDefaultEffectCodeListItems(),
                                EnforceLocalIndicatorList = GetHieEnforceLocalIndicatorListItems(),
                                ExternalSystemList = GetExternalSystems()
                            };
            return View(model);
        }

        /// <summary>
        /// Adds a consent rule. It uses the same required-field checks, fixed audit values and
        /// plain-text replies as EditHieConsentRule, but calls AddHieConsentRule.
        /// </summary>
        [HttpPost]
        public ActionResult AddHieConsentRule(HieConsentRule hieConsentRuleModel)
        {
            if (hieConsentRuleModel.Description.IsNullOrEmpty())
            {
                return new ContentResult { Content = "Failed: Please enter HIE consent description" };
            }

            if (hieConsentRuleModel.PracticeId.IsNullOrEmpty())
            {
                return new ContentResult { Content = "Failed: Please select practice id" };
            }

            if (hieConsentRuleModel.ExternalSystemId.IsNullOrEmpty())
            {
                return new ContentResult { Content = "Failed: Please select external system id" };
            }

            try
            {
                hieConsentRuleModel.CreatedBy = 0;
                hieConsentRuleModel.ModifiedBy = 0;
                hieConsentRuleModel.LevelCode = "P";

                var ruleToAdd = mapper.Map<HieConsentRule, HieConsentRuleDto>(hieConsentRuleModel);
                var userContext = new HieConsentRequest {UserContext = UserContext};
                adminChannelService.AddHieConsentRule(userContext, ruleToAdd);
            }
            catch (Exception exc)
            {
                var msg = exc.Message;
                logger.Error(msg, exc);
                return new ContentResult { Content = "Failed: {0}".FormatStr(msg) };
            }

            return new ContentResult { Content = "Success" };
        }

        /// <summary>
        /// Deletes a rule by id on a GET request. It replies with a success sentence or "Failed: "
        /// followed by the exception message.
        /// </summary>
        [HttpGet]
        public ActionResult DeleteHieConsentRule(int id)
        {
            try
            {
                var userContext = new HieConsentRequest { UserContext = UserContext };
                adminChannelService.DeleteHieConsentRule(userContext, id);
            }
            catch (Exception exc)
            {
                var msg = exc.Message;
                logger.Error(msg, exc);
                return new ContentResult { Content = "Failed: {0}".FormatStr(msg) };
            }

            return new ContentResult { Content = "HIE Consent has been deleted successfully" };
        }


		/// <summary>
		/// Option values are the stored consent-type codes that the grid translates back to these
		/// labels.
		/// </summary>
		private List<SelectListItem> GetHieConsentEntryTypeListItems()
		{
			return new List<SelectListItem>
			{
				new SelectListItem
				{
					Text = "Access",
					Value = "A"
				},
				new SelectListItem
				{
					Text = "Publish",
					Value = "P"
				},
			};
		}

		/// <summary>
		/// "Y" and "N" are the stored default-effect codes; the grid shows "Y" as Share and
		/// anything else as "Do not share".
		/// </summary>
		private List<SelectListItem> GetHieDefaultEffectCodeListItems()
		{
			return new List<SelectListItem>
			{
				new SelectListItem
				{
					Text = "Share",
					Value = "Y"
				},
				new SelectListItem
				{
					Text = "Do not share",
					Value = "N"
				},
			};
		}

		/// <summary>
		/// The enforcement flag reuses "Y" and "N": "Y" is shown as Local and "N" as External.
		/// </summary>
		private List<SelectListItem> GetHieEnforceLocalIndicatorListItems()
		{
			return new List<SelectListItem>
			{
				new SelectListItem
				{
					Text = "Local",
					Value = "Y"
				},
				new SelectListItem
				{
					Text = "External",
					Value = "N"
				},
			};
		}


		/// <summary>
		/// Builds the referral-recipient page from two service lists, outbound and inbound. A
		/// Provider recipient type is kept; every other DTO type becomes FreeForm.
		/// </summary>
		public ViewResult ReferralRecipients()
		{
			var model = new HieReferralRecipientInfo();

			var outRecInfosv2Req = new GetOutboundHieReferralRecipientsRequest { UserContext = UserContext};
			var outRecInfosv2 = adminChannelService.GetOutboundReferralRecipients(outRecInfosv2Req);
			model.OutboundReferralRecipients = new List<OutboundReferralRecipientInfo>();
			foreach(var ori in outRecInfosv2)
			{
				var refRec = new OutboundReferralRecipientInfo
				{
					EmailAddress = ori.EmailAddress,
					Type = (ori.RecipientType == HieRecipientTypeDto.Provider ? HieRecipientType.Provider : HieRecipientType.FreeForm),
					Id = ori.HieRecipientId,
					ProviderFirstName = ori.ProviderFirstName,
					ProviderLastName = ori.ProviderLastName,
					ExternalPractice = ori.ExternalPractice
				};
					
				model.OutboundReferralRecipients.Add(refRec);
			}

			var inRecInfosv2Req = new GetInboundHieReferralRecipientsRequest { UserContext = UserContext };
			var inRecInfosv2 = adminChannelService.GetInboundReferralRecipients(inRecInfosv2Req);
			model.InboundReferralRecipients = new List<InboundReferralRecipientInfo>();
			foreach (var iri in inRecInfosv2)
			{
				var recInfo = new InboundReferralRecipientInfo
				{
					EmailAddress = iri.EmailAddress,
					Type = iri.RecipientType == HieRecipientTypeDto.Provider ? HieRecipientType.Provider : HieRecipientType.FreeForm,
					Id = iri.HieRecipientId,
					Practice = iri.Practice,
					ProviderFirstName = iri.ProviderFirstName,
					ProviderLastName = iri.ProviderLastName
				};

				model.InboundReferralRecipients.Add(recInfo);
			}

			return View(model);
		}

		/// <summary>
		/// Blank inbound-recipient form that defaults to a Provider recipient, with practice and
		/// provider dropdowns filled in.
		/// </summary>
		public ViewResult AddInboundReferralRecipient()
		{
			var recipientModel = new InboundReferralRecipientModel {
				Practices = GetPracticeInfos(),
				Providers = GetProviderInfos(),
				RecipientType = HieRecipientType.Provider
			};
			return View(recipientModel);
		}

		/// <summary>
		/// One post handles both add and edit. An empty UniqueId means a new record; any other
		/// value updates the existing one. On any exception, records already written by the add
		/// path are removed: the HIE recipient only if this request created it, and the inbound
		/// record if its id was stored. The form is then shown again with fresh dropdowns and the
		/// error flashed.
		/// </summary>
		[HttpPost]
		public ActionResult AddInboundReferralRecipient(InboundReferralRecipientModel recipientModel)
		{
			try
			{
				if (recipientModel.UniqueId == Guid.Empty)
					return AddInboundReferralRecipientUsingService(recipientModel);
				return UpdateInboundReferralRecipientUsingService(recipientModel);
			}
			catch (Exception exc)
			{
				// The flag is set only when AddOrGetHieRecipientUsingService actually created the
				// recipient, so an existing recipient that other records share is never deleted
				// here.
				if (hieRecipientId != Guid.Empty && hieRecipientCreated)
				{
					adminChannelService.DeleteHieRecipient(hieRecipientId);
				}
			    // For example, if the credentials call fails after the inbound record was added,
			    // that record is deleted here; when the recipient was found by email, only this
			    // record is removed.
			    if(inboundReferralRecipientId != Guid.Empty)
			    {
			        adminChannelService.DeleteInboundReferralRecipient(UserContext, inboundReferralRecipientId);
			    }
				FlashHelpers.FlashError(this, exc.Message);

				var providers = GetProviderInfos();
				recipientModel.Providers = providers;
				recipientModel.Practices = GetPracticeInfos();

				return View(recipientModel);
			}
		}

		/// <summary>
		/// Adds an inbound recipient in the order duplicate check, HIE recipient, inbound record,
		/// then optional mail credentials. Each id is stored in a field as soon as it exists so the
		/// caller's catch block can undo earlier steps. A duplicate email for the inbound direction
		/// shows the form again with an error and writes nothing.
		/// </summary>
		private ActionResult AddInboundReferralRecipientUsingService(InboundReferralRecipientModel recipientModel)
		{
			var request = new DoesReferralRecipientExistRequest { EmailAddress = recipientModel.Email, Direction = ReferralRecipientDirection.Inbound, UserContext = UserContext };
			if (adminChannelService.DoesReferralRecipientExist(request))
			{
				FlashHelpers.FlashError(this, "An inbound referral recipient already exists with this email address.");
				recipientModel.Providers = GetProviderInfos();
				recipientModel.Practices = GetPracticeInfos();
				return View("AddInboundReferralRecipient", recipientModel);
			}
			// Reuses the existing HIE recipient when one already has this email, for example one
			// created for an outbound entry, so one recipient can back both directions.
			hieRecipientId = AddOrGetHieRecipientUsingService(recipientModel);

			var inboundReferralRecipientDto = new InboundReferralRecipientDto
			{
				HieRecipientId = hieRecipientId,
				PracticeId = recipientModel.PracticeId,
				ProviderId = recipientModel.ProviderId.GetValueOrDefault(),
				CreatedBy = 0,
				ModifiedBy = 0,
				UserContext = UserContext,
				DeleteIndicator = "N"
			};
			inboundReferralRecipientId = adminChannelService.AddInboundReferralRecipient(inboundReferralRecipientDto);
			
			if (recipientModel.NavEmailCredentials != null)
			{
				var emailCredentialsDto = new EmailCredentialsDto
				{
					CreatedBy = 0,
					ModifiedBy = 0,
					Password = recipientModel.NavEmailCredentials.Password,
					ServerAddress = recipientModel.NavEmailCredentials.ServerAddress,
					EmailId = hieRecipientId,
					UserContext = UserContext,
					UserName = recipientModel.NavEmailCredentials.UserName
				};
				adminChannelService.AddEmailCredential(emailCredentialsDto);
			}
			FlashHelpers.FlashInfo(this, "Success!");
			return RedirectToAction("ReferralRecipients");
		}

		/// <summary>
		/// Updates an existing inbound entry: first the HIE recipient's email and type, then the
		/// inbound record, then the credentials. A credential with a UniqueId is updated, one
		/// without a UniqueId is added, and when no credentials are submitted any stored credential
		/// for the recipient is deleted. No rollback ids are stored on this path.
		/// </summary>
		private ActionResult UpdateInboundReferralRecipientUsingService(InboundReferralRecipientModel recipientModel)
		{
			CallUpdateHieRecipient(recipientModel);
			var inboundReferralRecipientDto = new InboundReferralRecipientDto
			{
				CreatedBy = 0,
				ModifiedBy = 0,
				DeleteIndicator = "N",
				PracticeId = recipientModel.PracticeId,
				HieRecipientId = recipientModel.HieRecipientId,
				ProviderId = recipientModel.ProviderId.GetValueOrDefault(),
				UniqueId = recipientModel.UniqueId,
				UserContext = UserContext
			};
			adminChannelService.UpdateInboundReferralProvider(inboundReferralRecipientDto);
			if (recipientModel.NavEmailCredentials != null && recipientModel.NavEmailCredentials.UniqueId != Guid.Empty)
			{
				var updateEmailCredentialsDto = new EmailCredentialsDto
				{
					UniqueId = recipientModel.NavEmailCredentials.UniqueId,
					CreatedBy = 0,
					ModifiedBy = 0,
					Password = recipientModel.NavEmailCredentials.Password,
					UserName = recipientModel.NavEmailCredentials.UserName,
					ServerAddress = recipientModel.NavEmailCredentials.ServerAddress,
					EmailId = recipientModel.HieRecipientId,
					UserContext = UserContext
				};
				adminChannelService.UpdateEmailCredential(updateEmailCredentialsDto);
			}
			else if (recipientModel.NavEmailCredentials != null && recipientModel.NavEmailCredentials.UniqueId == Guid.Empty)
			{
				var addNewCredentialsDto = new EmailCredentialsDto
				{
					CreatedBy = 0,
					ModifiedBy = 0,
					Password = recipientModel.NavEmailCredentials.Password,
					UserName = recipientModel.NavEmailCredentials.UserName,
					ServerAddress = recipientModel.NavEmailCredentials.ServerAddress,
					EmailId = recipientModel.HieRecipientId,
					UserContext = UserContext
				};
				adminChannelService.AddEmailCredential(addNewCredentialsDto);
			}
			else if (recipientModel.NavEmailCredentials == null)
			{
                // The lookup returns one credential object or null, and its UniqueId identifies
                // the record to delete.
                var emailCredentialList = adminChannelService.GetEmailCredentialByHieRecipientId(UserContext, recipientModel.HieRecipientId);
                if(emailCredentialList != null)
                {
                    adminChannelService.DeleteEmailCredential(emailCredentialList.UniqueId);
                }
			}
			FlashHelpers.FlashInfo(this, "Success!");

			return RedirectToAction("ReferralRecipients");
		}
		
		/// <summary>
		/// Maps the form's recipient type to the service enum: Provider stays Provider, and any
		/// other value becomes FreeForm.
		/// </summary>
		private static HieRecipientTypeDto GetRecipientTypeDto(IHieReferralRecipient recipientModel)
		{
			return recipientModel.RecipientType == HieRecipientType.Provider ? HieRecipientTypeDto.Provider : HieRecipientTypeDto.FreeForm;
		}

		/// <summary>
		/// Fills the shared add form from the stored recipient and its inbound record, keyed by the
		/// HIE recipient id. Setting UniqueId makes the next post take the update path. Any stored
		/// credentials are copied in, with the confirmation field prefilled from the stored
		/// password.
		/// </summary>
		public ViewResult EditInboundReferralRecipient(Guid hieRecipientId)
		{
			var model = new InboundReferralRecipientModel();

			var getInboundReferralRecipientByEmailIdResp = adminChannelService.GetInboundReferralRecipientByEmailId(UserContext, hieRecipientId);

			var getHieRecipientResp = adminChannelService.GetHieRecipientById(hieRecipientId);

			model.Email = getHieRecipientResp.Email;
			model.HieRecipientId = hieRecipientId;
			model.UniqueId = getInboundReferralRecipientByEmailIdResp.UniqueId;
			model.PracticeId = getInboundReferralRecipientByEmailIdResp.PracticeId;
			model.ProviderId = getInboundReferralRecipientByEmailIdResp.ProviderId;
			model.RecipientType = (getHieRecipientResp.RecipientType == HieRecipientTypeDto.Provider ? HieRecipientType.Provider : HieRecipientType.FreeForm);
			model.UniqueId = getInboundReferralRecipientByEmailIdResp.UniqueId;
			var validNavClientEmail = adminChannelService.GetEmailCredentialByHieRecipientId(UserContext, hieRecipientId);
			if (validNavClientEmail != null)
			{
				model.NavEmailCredentials = new EmailCredential
				{
					ConfirmPassword = validNavClientEmail.Password,
					CreatedBy = validNavClientEmail.CreatedBy,
					ModifiedBy = validNavClientEmail.ModifiedBy,
					EmailId = validNavClientEmail.EmailId,
					Password = validNavClientEmail.Password,
					UniqueId = validNavClientEmail.UniqueId,
					ServerAddress = validNavClientEmail.ServerAddress,
					UserName = validNavClientEmail.UserName
				};
			}
			// Dropdowns are rebuilt here because the form needs the option lists to show the
			// stored selections.
			var providers = GetProviderInfos();
			model.Providers = providers;
			model.Practices = GetPracticeInfos();
			return View("AddInboundReferralRecipient", model);
		}

		/// <summary>
		/// Removes an inbound entry: its credentials first, then the inbound record. The shared HIE
		/// recipient is deleted only when no active outbound record still uses it. If there is no
		/// inbound record, nothing is changed.
		/// </summary>
		public ActionResult DeleteInboundReferralRecipient(Guid hieRecipientId)
		{
            var inRec = adminChannelService.GetInboundReferralRecipientByEmailId(UserContext, hieRecipientId);
			if (inRec == null)
			{
				return RedirectToAction("ReferralRecipients");
			}
            var credentials = adminChannelService.GetEmailCredentialByHieRecipientId(UserContext, hieRecipientId);
			if (credentials != null)
			{
                adminChannelService.DeleteEmailCredential(credentials.UniqueId);
			}
            adminChannelService.DeleteInboundReferralRecipient(UserContext, inRec.UniqueId);
			var outRec = adminChannelService.GetOutboundReferralRecipientByEmailId(UserContext, hieRecipientId);
			// An outbound record is treated as gone when it is missing or its DeleteIndicator is
			// "Y".
			if (outRec == null ||outRec.DeleteIndicator =="Y")
			{
                // delete HieRecipient
				adminChannelService.DeleteHieRecipient(hieRecipientId);
			}
			return RedirectToAction("ReferralRecipients");
		}

		/// <summary>
		/// Blank outbound form that defaults to a Provider recipient. Unlike the inbound form, it
		/// also offers external practices.
		/// </summary>
		public ActionResult AddOutboundReferralRecipient()
		{
			var recipientModel = new OutboundReferralRecipientModel
			{
				Practices = GetPracticeInfos(),
				Providers = GetProviderInfos(),
				RecipientType = HieRecipientType.Provider,
				ExternalPractices = GetExternalPracticeInfos()
			};
			return View(recipientModel);
		}

		/// <summary>
		/// Outbound counterpart of the inbound post, with add or update chosen by UniqueId. The
		/// catch removes only a newly created HIE recipient; no outbound record id is kept because
		/// adding that record is the last write on the add path.
		/// </summary>
		[HttpPost]
		public ActionResult AddOutboundReferralRecipient(OutboundReferralRecipientModel recipientModel)
		{
			try
			{
				if (recipientModel.UniqueId == Guid.Empty)
				{
					return AddOutboundReferralRecipientUsingService(recipientModel);
				}
				
				return UpdateOutboundReferralRecipientUsingService(recipientModel);
			}
			catch (Exception exc)
			{
				if (hieRecipientId != Guid.Empty && hieRecipientCreated)
				{
					adminChannelService.DeleteHieRecipient(hieRecipientId);
				}
				
				FlashHelpers.FlashError(this, exc.Message);
				recipientModel.Providers = GetProviderInfos();
				recipientModel.Practices = GetPracticeInfos();
				recipientModel.ExternalPractices = GetExternalPracticeInfos();
				return View(recipientModel);
			}
		}

		/// <summary>
		/// Checks for a duplicate email in the outbound direction, then gets or creates the HIE
		/// recipient and adds the outbound record. Mail credentials are not handled for outbound
		/// recipients.
		/// </summary>
		private ActionResult AddOutboundReferralRecipientUsingService(OutboundReferralRecipientModel recipientModel)
		{
		    var request = new DoesReferralRecipientExistRequest { EmailAddress = recipientModel.Email, Direction = ReferralRecipientDirection.Outbound, UserContext = UserContext };
		    if (adminChannelService.DoesReferralRecipientExist(request))
		    {

                FlashHelpers.FlashError(this, "An outbound referral recipient already exists with this email address.");
                recipientModel.Providers = GetProviderInfos();
		        recipientModel.Practices = GetPracticeInfos();
		        recipientModel.ExternalPractices = GetExternalPracticeInfos();
                return View("AddOutboundReferralRecipient", recipientModel);
		    }

		    hieRecipientId = AddOrGetHieRecipientUsingService(recipientModel);
			var outboundReferralRecipientDto = new OutboundReferralRecipientDto
			{
				HieRecipientId = hieRecipientId,
				ExternalPracticeId = recipientModel.ExternalPracticeId,
				PracticeId = recipientModel.PracticeId,
				ProviderId = recipientModel.ProviderId,
				CreatedBy = 0,
				ModifiedBy = 0, 
				DeleteIndicator = "N",
				UserContext = UserContext
			};

			adminChannelService.AddOutboundReferralRecipient(outboundReferralRecipientDto);
			FlashHelpers.FlashInfo(this, "Success!");
			return RedirectToAction("ReferralRecipients");
		}

		/// <summary>
		/// Updates the HIE recipient first, then the outbound record, including its external
		/// practice. Unlike the inbound update, it does not touch credentials.
		/// </summary>
		private ActionResult UpdateOutboundReferralRecipientUsingService(OutboundReferralRecipientModel recipientModel)
		{
			CallUpdateHieRecipient(recipientModel);
			var outboundReferralRecipientDto = new OutboundReferralRecipientDto
			{
				CreatedBy = 0,
				ModifiedBy = 0,
				DeleteIndicator = "N",
				PracticeId = recipientModel.PracticeId,
				HieRecipientId = recipientModel.HieRecipientId,
				ProviderId = recipientModel.ProviderId.GetValueOrDefault(),
				UniqueId = recipientModel.UniqueId,
				UserContext = UserContext,
				ExternalPracticeId = recipientModel.ExternalPracticeId
			};
			
			adminChannelService.UpdateOutboundReferralProvider(outboundReferralRecipientDto);
			FlashHelpers.FlashInfo(this, "Success!");
			return RedirectToAction("ReferralRecipients");
		}

		/// <summary>
		/// Fills the shared outbound form from the stored outbound record and recipient; a
		/// non-empty UniqueId sends the next post down the update path.
		/// </summary>
		public ViewResult EditOutboundReferralRecipient(Guid hieRecipientId)
		{
			var model = new OutboundReferralRecipientModel();
			var getOutboundReferralRecipientByEmailId = adminChannelService.GetOutboundReferralRecipientByEmailId(UserContext, hieRecipientId);
			var getHieRecipientResp = adminChannelService.GetHieRecipientById(hieRecipientId);
			model.Email = getHieRecipientResp.Email;
			model.HieRecipientId = hieRecipientId;
			model.ExternalPracticeId = getOutboundReferralRecipientByEmailId.ExternalPracticeId;
			model.UniqueId = getOutboundReferralRecipientByEmailId.UniqueId;
			model.PracticeId = getOutboundReferralRecipientByEmailId.PracticeId;
			model.RecipientType = (getHieRecipientResp.RecipientType == HieRecipientTypeDto.Provider ? HieRecipientType.Provider : HieRecipientType.FreeForm);
			model.ProviderId = getOutboundReferralRecipientByEmailId.ProviderId;
			var providers = GetProviderInfos();
			model.Providers = providers;
			model.ExternalPractices = GetExternalPracticeInfos();
			model.Practices = GetPracticeInfos();
			return View("AddOutboundReferralRecipient", model);
		}

		/// <summary>
		/// Mirror of the inbound delete. It removes the outbound record, then deletes the shared
		/// HIE recipient only when no active inbound record remains (missing or DeleteIndicator
		/// "Y").
		/// </summary>
		public ActionResult DeleteOutboundReferralRecipient(Guid hieRecipientId)
		{


            var outRec = adminChannelService.GetOutboundReferralRecipientByEmailId(UserContext, hieRecipientId);

            if (outRec == null)
			{
				return RedirectToAction("ReferralRecipients");
			}

            adminChannelService.DeleteOutboundReferralRecipient(UserContext, outRec.UniqueId);

            var inRec = adminChannelService.GetInboundReferralRecipientByEmailId(UserContext, hieRecipientId);
			if (inRec == null || inRec.DeleteIndicator == "Y")
			{
                // delete HieRecipient
				adminChannelService.DeleteHieRecipient(hieRecipientId);
			}

			return RedirectToAction("ReferralRecipients");
		}

		/// <summary>
		/// Returns the id of the HIE recipient with this email, creating one only when none exists.
		/// A recipient that is reused keeps its stored type; the submitted type is applied only on
		/// creation. Setting hieRecipientCreated tells the posting actions' catch blocks that this
		/// request owns the recipient.
		/// </summary>
		private Guid AddOrGetHieRecipientUsingService(IHieReferralRecipient hieReferralRecipient)
		{
		    var request = new GetHieRecipientByEmailRequest { EmailAddress = hieReferralRecipient.Email , UserContext = UserContext};
            var dto = adminChannelService.GetHieRecipientByEmail(request);
		    if(dto != null)
		    {
		        return dto.Id;
		    }

		    var hieRecipientDto = new HieRecipientDto
			{
				Email = hieReferralRecipient.Email,
				RecipientType = GetRecipientTypeDto(hieReferralRecipient),
				CreatedBy = 0,
				ModifiedBy = 0,
				UserContext = UserContext
            };
		    var recipientId = adminChannelService.AddHieRecipient(hieRecipientDto);
		    hieRecipientCreated = true;
			return recipientId;
		}

		/// <summary>
		/// Overwrites the email and recipient type of the HIE recipient identified by the form's
		/// HieRecipientId, with audit ids set to 0.
		/// </summary>
		private void CallUpdateHieRecipient(IHieReferralRecipient recipientModel)
		{
			HieRecipientDto hieRecipientDto = new HieRecipientDto
			{
				CreatedBy = 0,
				ModifiedBy = 0,
				Email = recipientModel.Email,
				Id = recipientModel.HieRecipientId,
				RecipientType = GetRecipientTypeDto(recipientModel),
				UserContext = UserContext
			};
			adminChannelService.UpdateHieRecipient(hieRecipientDto);

		}

		/// <summary>
		/// Checks the general-info step against saved RHIOs and collects every problem instead of
		/// stopping at the first. A case-insensitive name clash and a shared external system id
		/// each add a message, and the "&lt;br /&gt;" separates them when both occur. With no
		/// messages the reply is IsError false and has no Message.
		/// </summary>
		private JsonResult ValidateRHIOGeneralInfo(HieConfiguration config, NewRhio stepData)
		{
			var message = new StringBuilder();
			if (config.Rhios.Any(r => r.Id.Equals(stepData.Name, StringComparison.OrdinalIgnoreCase)))
			{
				message.Append("Rhio " + stepData.Name + " already exist. Rhio name must be unique.<br />");
			}

			if (config.Rhios.Any(r => r.ExternalSystemId.Equals(stepData.RhioInformation.ExternalSystemId)))
			{
				message.Append("A RHIO with the same external system already exists.");
			}
			return message.Length <= 0 ? new JsonResult { Data = new { IsError = false } } : new JsonResult { Data = new { IsError = true, Message = message.ToString() } };
		}

        /// <summary>
        /// Blanks the first item's text so the consent forms show an empty first option; this needs
        /// GetExternalSystemsList to return at least one item.
        /// </summary>
        private SelectedItemList GetExternalSystems()
        {
            var selectedList = GetExternalSystemsList();
            selectedList[0].Text = "";
            return selectedList;
        }
	}
}
