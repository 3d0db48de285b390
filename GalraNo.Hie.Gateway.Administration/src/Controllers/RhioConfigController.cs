/*
 * An ASP.NET MVC controller that edits one section at a time of the gateway configuration for a
 * single RHIO, plus the global XDS recipient. Most actions follow the same pattern: read the whole
 * configuration from the admin channel service, find the RHIO whose Id equals the route id, map
 * between contract objects and web view models with AutoMapper, and for posts write the whole
 * configuration back. Results are reported through flash messages, and most posts redirect back to
 * their GET action. The repository actions only rework a JSON list sent by the browser and return
 * a partial view; they save nothing. The certificate action reads a certificate file from a
 * server-side path.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.IO;
using System.Linq;
using System.Net.Mime;
using System.Security.Cryptography.X509Certificates;
using System.Web.Mvc;
using System.Web.Routing;
using System.Web.Script.Serialization;
using AutoMapper;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService;
using GalraNo.Hie.Gateway.Administration.Models;
using GalraNo.Hie.Gateway.Administration.Models.PixModel;
using GalraNo.Hie.Gateway.Administration.Models.XdsModel;
using GalraNo.Hie.Gateway.Administration.Core;
using GalraNo.Hie.Gateway.Administration.Utils;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;
using log4net;
using IMappingEngine=AutoMapper.IMappingEngine;
using ValidationContext = System.ComponentModel.DataAnnotations.ValidationContext;


namespace GalraNo.Hie.Gateway.Administration.Controllers
{
	using Core = GalraNo.Hie.Core;

	/// <summary>
	/// Keeps no per-request state in its fields, so every action reads the configuration again
	/// rather than reusing an earlier copy.
	/// </summary>
	public class RhioConfigController : BaseController
	{
		/// <summary>
		/// Proxy used for every configuration read, save and terminology load in this controller;
		/// the constructors also hand a proxy to the base class.
		/// </summary>
		private readonly Contracts.AdminChannelService.IHieGatewayConfiguration adminChannelService;
		/// <summary>
		/// Neither constructor checks this for null, yet nearly every catch block calls
		/// logger.Error, so callers must supply a logger.
		/// </summary>
		private readonly ILog logger;
		private readonly IMappingEngine mapper;

		#region Constructor
		/// <summary>
		/// Gets a proxy from the factory twice: once for the base constructor and once for the
		/// field below.
		/// </summary>
		public RhioConfigController(IMappingEngine mapper
            ,IAdminChannelServiceFactory serviceFactory
			, ILog logger)
			: base(AdminChannelUtil.GetAdminChannelService(serviceFactory))
		{
			if (mapper == null) throw new ArgumentNullException("mapper");
			if (serviceFactory == null) throw new ArgumentNullException("serviceFactory"); 
			this.mapper = mapper;
            this.logger = logger;

            //HieGateway Config Service Proxy
            adminChannelService = AdminChannelUtil.GetAdminChannelService(serviceFactory);
		}

        /// <summary>
        /// Overload that takes a ready proxy, and passes the same instance to the base class and to
        /// the field.
        /// </summary>
        public RhioConfigController(IMappingEngine mapper, Contracts.AdminChannelService.IHieGatewayConfiguration adminChannelService, ILog logger)
            : base(adminChannelService)
        {
            if (mapper == null) throw new ArgumentNullException("mapper");
            if (adminChannelService == null) throw new ArgumentNullException("adminChannelService");
            this.mapper = mapper;
            this.logger = logger;

            this.adminChannelService = adminChannelService;
        }
        #endregion

		#region //RHIO Settings GET and POST
		public ActionResult Index(string id)
		{
            // Created before the try so that the catch block can still render this model, possibly
            // partly filled.
            var rModel = new RhioGeneralProperties();
            try
            {
                // Every service call in this controller sends a user context that carries only the
                // application identifier.
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                // Matches Id with ==, which is case-sensitive; the duplicate check in the POST
                // compares ids ignoring case.
                var rhio = config.Rhios.Where(r => r.Id == id)
                .FirstOrDefault();
                rModel = mapper.Map(rhio, rModel);
                // Filled only on the success path; the error view gets the model without the
                // external systems list being set here.
                rModel.ExternalSystemslist = GetExternalSystemsList();
                return View(rModel);
            }
            catch (Exception ex)
            {
                logger.Error(ex.Message, ex);
                FlashHelpers.FlashError(this, ex.Message);
                return View(rModel);
            }
		}

		[HttpPost]
		public ActionResult Index(RhioGeneralProperties viewModel, string id)
		{
            try
            {
                var context = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value };
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = context });

                // check for existing external system
                if (config.Rhios.Any(r => r.ExternalSystemId.Equals(viewModel.ExternalSystemId)  && !r.Id.Equals(id, StringComparison.OrdinalIgnoreCase)))
                {
                    // Nothing is saved on this branch, but the action still redirects below, so
                    // the posted values are not shown again.
                    FlashHelpers.FlashError(this, "A RHIO with the same external system already exists.");
                }
                else
                {
                    // Case-sensitive lookup, unlike the duplicate check above.
                    var rhio = config.Rhios.Where(r => r.Id == id)
                    .FirstOrDefault();

                    // Maps the posted values onto the RHIO object held inside config, so the
                    // change travels with the configuration saved below.
                    mapper.Map(viewModel, rhio);

                    if(viewModel.IsDefault)
                    {
                        // Keeps at most one default RHIO by clearing the flag on every other entry
                        // before saving.
                        config.Rhios.Where(r=>r.Id != id).ForEach(r1=>r1.IsDefault = false);
                    }

                    adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = context });
                    FlashHelpers.FlashInfo(this, "RHIO Information Updated");
                }
                return RedirectToAction("Index");
            }
            catch (Exception ex)
            {
                logger.Error(ex.Message, ex);
                FlashHelpers.FlashError(this, ex.Message);
                // Only the error path renders the form again, and it does not reload the external
                // systems list.
                return View(viewModel);
            }
		}
		#endregion

        #region XDS Recepient GET and POST
        /// <summary>
        /// Not tied to any RHIO: the recipient is a single top-level section, and the contract
        /// object goes to the view without mapping.
        /// </summary>
        public ActionResult XdsRecipient()
        {
            try
            {
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                return View(config.XdsRecipient);
            }
            catch (Exception ex)
            {
                logger.Error(ex.Message, ex);
                FlashHelpers.FlashError(this, ex.Message);
                return View(new XdsRecipient());
            }
        }

        [HttpPost]
        public ActionResult XdsRecipient(XdsRecipient xdsRecipient)
        {
            try
            {
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                // The posted object replaces the whole recipient section, so any field the form
                // does not post is lost.
                config.XdsRecipient = xdsRecipient;
                adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                FlashHelpers.FlashInfo(this, "XDS Recipient Configuration Updated");
                return RedirectToAction("XdsRecipient");
            }
            catch (Exception ex)
            {
                logger.Error(ex.Message, ex);
                FlashHelpers.FlashError(this, ex.Message);
                return View(xdsRecipient);
            }
        }
        #endregion

        #region //PIX (GET) and (POST)
        public ActionResult Pix(string id)
        {
            try
            {
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

                if (rhio != null)
                {
                    var pView = rhio.Pix;
                    //Transfer data from Service View Model into Web View Model
                    var pWebModel = mapper.Map<GalraNo.Hie.Gateway.Contracts.Configuration.Pix.Pix,PixModel>(pView);

                    //Saml Certificate List
                    var samlList = GetCertificateList();

                    // Creates the nested V3 and Saml objects when the mapper leaves them null, so
                    // the certificate list can be attached without a null reference.
                    pWebModel.V3 = pWebModel.V3 ?? new PixV3Model();
                    pWebModel.V3.Saml = pWebModel.V3.Saml ?? new SamlModel();
                    // The certificate list is rebuilt on each request and is never saved with the
                    // configuration.
                    pWebModel.V3.Saml.CertificateList = new SelectedItemList();
                    pWebModel.V3.Saml.CertificateList.AddRange(samlList);

                    InitCertificatesSelection("Security");

                    return View(pWebModel);
                }
                // An unknown id falls into the catch, which logs the error, flashes the message
                // and renders an empty PixModel.
                throw new Exception("Invalid RHIO ID");
            }
            catch (Exception ex)
            {
                logger.Error(ex.Message, ex);
                FlashHelpers.FlashError(this, ex.Message);
                return View(new PixModel());
            }
        }

        /// <summary>
        /// If no RHIO matches the id, the configuration is still saved unchanged and the success
        /// message is still flashed.
        /// </summary>
        [HttpPost]
        public ActionResult Pix(PixModel model, string id)
        {
            try
            {
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });

                var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

                if (rhio != null)
                {
                    var testObj = mapper.Map<PixModel, GalraNo.Hie.Gateway.Contracts.Configuration.Pix.Pix>(model);
                    rhio.Pix = testObj;
                }

                adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });

                FlashHelpers.FlashInfo(this, "RHIO PIX Configuration Updated");
            }
            catch (Exception ex)
            {
                logger.Error(ex.Message, ex);
                FlashHelpers.FlashError(this, ex.Message);
            }
            // Redirects whether the save worked or failed, so posted values are never re-rendered
            // after an error.
            return RedirectToAction("Pix");
        }
		#endregion

		#region //XDS (GET) and (POST)
		/// <summary>
		/// Unlike the other GET actions, this catch only flashes the error and does not log it.
		/// </summary>
		public ActionResult Xds(string id)
		{
			try
			{
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

				if (rhio != null)
				{
					var xdsView = rhio.Xds;
                    //Transfer data from Service View Model into Web View Model
                    var xdsWebModel = mapper.Map<GalraNo.Hie.Gateway.Contracts.Configuration.Xds.Xds, XdsModel>(xdsView);

                    //Prepare certificates
                    xdsWebModel.CrossCommunity = xdsWebModel.CrossCommunity ?? new CrossCommunityModel();
                    // Only the two community sections get defaults here; Saml must already be
                    // non-null after mapping, or the next lines throw into the catch.
                    xdsWebModel.LocalCommunity = xdsWebModel.LocalCommunity ?? new LocalCommunityModel();


				    //Saml Certificate List
                    var samlList = GetCertificateList();
                    xdsWebModel.Saml.CertificateList = new SelectedItemList();
				    xdsWebModel.Saml.CertificateList.AddRange(samlList);

                    InitCertificatesSelection("Security");

					return View(xdsWebModel);
				}
				throw new Exception("Invalid RHIO ID");
			}

			catch (Exception ex)
			{
				FlashHelpers.FlashError(this, ex.Message);
				return View(new XdsModel());
			}
		}

		[HttpPost]
        public ActionResult Xds(XdsModel model, string id, [ModelBinder(typeof(JsonListModelBinder))]object repositoryList)
		{
			try
			{   
                // Keeps only the section for the chosen mode, so a single community type is saved.
                // Any other mode value leaves both sections as posted.
                switch (model.Mode)
                {
                    case XdsModeModel.CrossCommunity:
                        model.LocalCommunity = null;
                        break;
                    case XdsModeModel.LocalCommunity:

                        model.CrossCommunity = null;
                        if(model.LocalCommunity!=null)
                        {
                            var serializer = new JavaScriptSerializer();
                            // Any other binder result makes the string[] cast throw, and the catch
                            // reports it.
                            var repositoriesList = serializer.Deserialize(((string[])repositoryList)[0], typeof(List<RepositoryModel>));
                            // Replaces whatever repositories the form bound with the list edited
                            // in the browser through the repository actions.
                            model.LocalCommunity.Repositories = (List<RepositoryModel>)repositoriesList;
                        }
                        break;
                }

                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

				// As in the Pix post, an unknown id still saves the unchanged configuration and
				// flashes success.
				if (rhio != null)
				{
				    rhio.Xds = mapper.Map<XdsModel, GalraNo.Hie.Gateway.Contracts.Configuration.Xds.Xds>(model);
				}

				adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				FlashHelpers.FlashInfo(this, "RHIO XDS Configuration Updated");
			}
			catch (Exception ex)
			{
				logger.Error(ex.Message, ex);
				FlashHelpers.FlashError(this, ex.Message);
			}
			return RedirectToAction("Xds");
		}
		#endregion

		#region GalraNo GET and POST
		public ActionResult GalraNoService(string id)
		{
            try
            {
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

				if (rhio != null)
				{
					var ngModel = mapper.Map<GalraNoService, GalraNoServiceModel>(rhio.GalraNo);
                    
                    
                    //Get GalraNo code set list
                    var galraNoCodeSetLIst = GetGalraNoCodeSetListItems();
                    // Terminologies must be non-null after mapping; otherwise this throws into the
                    // catch.
                    ngModel.Terminologies.ClassCodeSetList = new SelectedItemList();
					ngModel.Terminologies.ClassCodeSetList.AddRange(galraNoCodeSetLIst);

                    ngModel.Terminologies.ConfidentialityCodeSetList = new SelectedItemList();
                    ngModel.Terminologies.ConfidentialityCodeSetList.AddRange(galraNoCodeSetLIst);

                    ngModel.Terminologies.PracticeSettingsCodeSetList = new SelectedItemList();
                    ngModel.Terminologies.PracticeSettingsCodeSetList.AddRange(galraNoCodeSetLIst);
					return View(ngModel);
				}
				throw new Exception("Invalid RHIO ID");
			}
			catch (Exception ex)
			{
                logger.Error(ex.Message, ex);
				FlashHelpers.FlashError(this, ex.Message);
                return View(new GalraNoServiceModel());
			}
		}

		[HttpPost]
		public ActionResult GalraNoService(GalraNoServiceModel model, string id)
		{
			try
			{
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

				if (rhio != null)
				{
					// Replaces the whole section with a freshly mapped object rather than updating
					// the stored one.
					rhio.GalraNo = mapper.Map<GalraNoServiceModel, GalraNoService>(model);
				}

				adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				FlashHelpers.FlashInfo(this, "RHIO GalraNo Service Configuration Updated");
			}
			catch (Exception ex)
			{
				logger.Error(ex.Message, ex);
				FlashHelpers.FlashError(this, ex.Message);
			}
            return RedirectToAction("GalraNoService");
		}
		#endregion

		#region ContentGeneration GET and POST
		public ActionResult ContentGeneration(string id)
		{
			try
			{
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

				if (rhio != null)
				{
                    var contentGenerationModel = mapper.Map<Contracts.Configuration.ContentGeneration, Models.ContentGeneration>(rhio.Content);
				    // When impersonation is off, the view shows empty credential fields rather
				    // than the stored values.
				    if(! contentGenerationModel.EnableImpersonation)
				    {
				        contentGenerationModel.ImpersonationPassword = contentGenerationModel.ImpersonationDomain =
				                                                       contentGenerationModel.ImpersonationUserName = "";
				    }


				    return View(contentGenerationModel);
				}
				throw new Exception("Invalid RHIO ID");
			}
			catch (Exception ex)
			{
				logger.Error(ex.Message, ex);
				FlashHelpers.FlashError(this, ex.Message);
				return View(new Models.ContentGeneration());
			}
		}

		[HttpPost]
		public ActionResult ContentGeneration(Models.ContentGeneration model, string id)
		{
			try
			{
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                // Clears the same three fields before mapping, so a disabled impersonation always
                // saves empty strings, whatever the form posted.
                if (!model.EnableImpersonation)
                {
                    model.ImpersonationPassword = model.ImpersonationDomain = model.ImpersonationUserName = "";
                }
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();

				if (rhio != null)
				{
					rhio.Content = mapper.Map<Models.ContentGeneration, Contracts.Configuration.ContentGeneration>(model);
				}

				adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				FlashHelpers.FlashInfo(this, "RHIO Content Generation Service Configuration Updated");
			}
			catch (Exception ex)
			{
				logger.Error(ex.Message, ex);
				FlashHelpers.FlashError(this, ex.Message);
			}
			return RedirectToAction("ContentGeneration");
		}
		#endregion

		#region Audit (GET) and (POST)
		[HttpGet]
		public ActionResult Audit(string id)
		{
            // Stays null when no RHIO matches, so the view receives a null model; the other GET
            // actions throw instead.
            AuditModel auditModel = null;

			try
			{
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();
                
				if (rhio != null)
				{

					var auditConfig = rhio.Audit;

					auditModel = mapper.Map<Audit, AuditModel>(auditConfig);
				}
                // Runs even when no RHIO matched, because it sits outside the null check.
                InitCertificatesSelection("Security");
			}
			catch (Exception ex)
			{
				//Log error stating failure to create object
				logger.Error(ex.Message, ex);
				FlashHelpers.FlashError(this, ex.Message);
                return View(new AuditModel());
			}
			return View(auditModel);

		}

		[HttpPost]
		public ActionResult Audit(AuditModel model, string id)
		{
			try
			{
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                // A disabled audit drops its transport before mapping, so no transport settings
                // are saved for it.
                if (! model.Enabled)
                {
                    model.Transport = null;
                }
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();
                
				if (rhio != null)
				{
				    // Maps onto a new Audit, so nothing from the stored audit section survives.
				    rhio.Audit = mapper.Map<AuditModel, Audit>(model, new Audit());
				    // TLS needs a Security element. rhio.Audit has already been replaced inside
				    // config, but returning here skips SaveConfiguration, so nothing is saved.
				    if (rhio.Audit != null && rhio.Audit.Transport != null && rhio.Audit.Transport.Security == null && rhio.Audit.Transport.UseTls)
				    {
				        FlashHelpers.FlashError(this, "Security Element is required when Use TLS is checked");
				        return RedirectToAction("Audit");
				    }
				}
                
				adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
				FlashHelpers.FlashInfo(this, "RHIO Audit Configuration Updated");
			}
			catch (Exception ex)
			{
				logger.Error(ex.Message, ex);
				FlashHelpers.FlashError(this, ex.Message);
			}
			return RedirectToAction("Audit");
		}

		#endregion

		/// <summary>
		/// Asks the service to load CCHIT terminologies for the RHIO's external system. An unknown
		/// id does nothing and shows no message before the redirect.
		/// </summary>
		public ActionResult CCHITTerm(string id)
		{
			try
			{
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });
                
				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();
				if (rhio != null)
				{
					var sysId = rhio.ExternalSystemId;
                    adminChannelService.LoadCCHITTerminologies(new LoadCCHITTerminologiesRequest { ExternalSystemId = sysId, UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });

					FlashHelpers.FlashInfo(this, String.Format("CCHIT Terminologies loaded for the system {0}", sysId));
				}
			}
			catch (Exception ex)
			{
				logger.Error(ex.Message, ex);
				// Shows a generic message; the details are only in the log.
				FlashHelpers.FlashError(this, String.Format("There was an error loading CCHIT Terminologies. Please check HieGateway Log."));
			}

			// Passes the id so the redirect lands on this RHIO's general settings page.
			return RedirectToAction("Index", new RouteValueDictionary { { "id", id } });
		}

		#region //Methods
		[HttpPost]
		public JsonResult DeleteRhio(RhioGeneralProperties model, string rhioName)
		{
			try
			{
                var context = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value };
				var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = context });

				config.Rhios.RemoveAll(r => r.Id == rhioName);
				
				adminChannelService.SaveConfiguration(new SaveConfigurationRequest { HieConfiguration = config, UserContext = context });

				var msg = String.Format("The RHIO {0} was removed.", rhioName);
				FlashHelpers.FlashInfo(this, msg);
			}
			catch (Exception ex)
			{
				var msg = ex.Message;
				logger.Error(msg, ex);
				FlashHelpers.FlashError(this, msg);
			}
            return new JsonResult { Data = new { Url = Url.Action("Index", "Home") } };
		}

		[HttpGet]
		public ActionResult DownloadLogFile(string id)
		{
			try
			{
                
                var config = adminChannelService.GetHieConfiguration(new GetHieConfigurationRequest { UserContext = new UserContextDto { AppIdentifier = Core.AppIdentifier.Value } });

				var rhio = config.Rhios.Where(r => r.Id == id).FirstOrDefault();
				if (rhio != null)
				{
					// Loads the whole log file into memory; a null path or a missing file throws
					// into the catch.
					var logFileBytes = System.IO.File.ReadAllBytes(rhio.LogFilePath);
					FileContentResult fileContentResult = new FileContentResult(logFileBytes, MediaTypeNames.Text.Plain);
					// The download is named after the RHIO id, for example id "east" gives
					// "east.log".
					fileContentResult.FileDownloadName = string.Format("{0}.log", id);
					return fileContentResult; 
				}
				throw new Exception("Invalid RHIO ID");
			}
			catch (Exception ex)
			{
				var msg = ex.Message;
				logger.Error(msg, ex);
				FlashHelpers.FlashError(this, string.Format("Failure :{0}", msg));
				// On failure, returns to the RHIO's Index page with the error in a flash message.
				return RedirectToAction("index", new RouteValueDictionary { { "id", id} });
			}
		}


		[HttpGet]
		public ActionResult DeleteRepository(string repositoryOid, [ModelBinder(typeof(JsonListModelBinder))]object repositoryList)
		{
			var serializer = new JavaScriptSerializer();
			var repositories = serializer.Deserialize(((string[])repositoryList)[0], typeof(List<RepositoryModel>));

			var repositoriesModelList = (List<RepositoryModel>)repositories;

			var repository = repositoriesModelList.Where(repository1 => repository1.Oid == repositoryOid).FirstOrDefault();
			if (repository != null) repositoriesModelList.Remove(repository);
			return PartialView("EditorTemplates/Repository", repositoriesModelList);
		}

		[HttpGet]
		public ActionResult EditRepository(string repositoryOid, [ModelBinder(typeof(JsonListModelBinder))]object repositoryList)
		{
			var serializer = new JavaScriptSerializer();
			var repositories = serializer.Deserialize(((string[])repositoryList)[0], typeof(List<RepositoryModel>));

			var repositoriesModelList = (List<RepositoryModel>)repositories;

			var repository = repositoriesModelList.Where(r => r.Oid == repositoryOid).FirstOrDefault();

            InitCertificatesSelection("Security");

			return PartialView(repository);
		}

		[HttpGet]
        public ActionResult EditRepositoryDetails(RepositoryModel repositoryModel, string oldRepositoryOid, [ModelBinder(typeof(JsonListModelBinder))]object repositoryList)
		{
			var serializer = new JavaScriptSerializer();
			var repositories = serializer.Deserialize(((string[])repositoryList)[0], typeof(List<RepositoryModel>));

			var repositoriesModelList = (List<RepositoryModel>)repositories;

            var repository = repositoriesModelList.Where(r => r.Oid == oldRepositoryOid).FirstOrDefault();

            var validationErrors = ValidateSecurityDetails(repositoryModel);

            if (string.IsNullOrEmpty(validationErrors))
            {
                // An OID may stay the same or change to one that is not in use. Example: with OIDs
                // 1.1 and 1.2, editing 1.1 to 1.1 or to 1.3 passes, but editing 1.1 to 1.2 fails.
                if (!IsDuplicateRepository(repositoriesModelList, repositoryModel.Oid)
                    || repositoryModel.Oid == oldRepositoryOid)
                {

                    // Changes the entry inside repositoriesModelList in place, so the partial view
                    // below shows the edited list.
                    repository.Name = repositoryModel.Name;
                    repository.Oid = repositoryModel.Oid;
                    repository.Uri = repositoryModel.Uri;
                    repository.Security = repositoryModel.Security;

                    return PartialView("EditorTemplates/Repository", repositoriesModelList);
                }
                else
                {
                    validationErrors = "A repository with same OID is already present ";
                }
            }

		    // Failures come back as plain text that starts with "Failed: ", while success returns
		    // the rendered partial list.
		    return new ContentResult {Content = "Failed: " + validationErrors};
		
        }

        [HttpGet]
        public ActionResult AddRepository()
        {
            var newRepModel = new RepositoryModel();
           
            InitCertificatesSelection("Security");
            return PartialView(newRepModel);
        }

        [HttpGet]
        public ActionResult AddRepositoryDetails(RepositoryModel repositoryModel, [ModelBinder(typeof(JsonListModelBinder))]object repositoryList)
        {
            var serializer = new JavaScriptSerializer();
            var repositories = serializer.Deserialize(((string[])repositoryList)[0], typeof(List<RepositoryModel>));

            var repositoriesModelList = (List<RepositoryModel>)repositories;

            var validationErrors = ValidateSecurityDetails(repositoryModel);

            if (string.IsNullOrEmpty(validationErrors))
            {
                if (!IsDuplicateRepository(repositoriesModelList, repositoryModel.Oid))
                {
                    // Copies the fields into a new object before adding it to the list.
                    var repository = new RepositoryModel { Name = repositoryModel.Name, Oid = repositoryModel.Oid, Uri = repositoryModel.Uri };
                    repository.Security = repositoryModel.Security;

                    repositoriesModelList.Add(repository);

                    return PartialView("EditorTemplates/Repository", repositoriesModelList);
                }
                else
                {
                    validationErrors = "A repository with same OID is already present ";
                }
            }

            return new ContentResult { Content = "Failed: " + validationErrors };

        }
        /// <summary>
        /// With validateAllProperties set to true, every validation attribute is checked, not only
        /// Required. All error messages are joined with single spaces; a valid object gives an
        /// empty string.
        /// </summary>
        private static string ValidateClass<T>(T validateObject)
        {
            var context = new ValidationContext(validateObject, serviceProvider: null, items: null);
            var results = new List<ValidationResult>();

            var isValid = Validator.TryValidateObject(validateObject, context, results, true);

            if (isValid) return string.Empty;
            
            return string.Join(" ", results.Select(e => e.ErrorMessage).ToArray());
        }

        public string ValidateSecurityDetails(RepositoryModel repository)
        {
            
            // The repository's own errors and its Security errors are joined with no separator,
            // for example "A." and "B." become "A.B.".
            string validationErrors = ValidateClass(repository);
            if (repository.Security != null)
            {
                validationErrors += ValidateClass(repository.Security);
            }

            return validationErrors;
        }

        private static bool IsDuplicateRepository(IEnumerable<RepositoryModel> repositories, string repositoryOid)
        {
            // Exact, case-sensitive OID comparison; any match counts as a duplicate.
            return repositories.Where(r => r.Oid == repositoryOid).Count() > 0;
        }

        #region Certificate Details
        /// <summary>
        /// Builds the certificate summary from a certificate file whose path is given on the
        /// server.
        /// </summary>
        [HttpGet]
        public JsonResult GetRemoteCertificateDetails(string path)
        {
            var certDetails = new RemoteCertificateDetailsModel();

            // The path must name a readable certificate file; otherwise the constructor throws,
            // and no catch here handles it.
            var certObj = new X509Certificate2(path);

            // Finds the first comma-separated part of the subject name that contains "CN=" and
            // strips that prefix. Example: "CN=host, O=Org" gives "host". The subject and the
            // issuer must both have a CN, or FirstOrDefault returns null and Replace throws.
            certDetails.TargetCn =
                certObj.SubjectName.Name.Split(',').Where(c => c.Contains("CN=")).Select(p => p).
                    FirstOrDefault().Replace("CN=", string.Empty).Trim();

            certDetails.IssuerName = certObj.IssuerName.Name.Split(',').Where(c => c.Contains("CN=")).Select(p => p).
                FirstOrDefault().Replace("CN=", string.Empty).Trim();

            if (certObj.Thumbprint != null) certDetails.Thumprint = certObj.Thumbprint.Trim();

            // AllowGet is needed because MVC refuses to return JSON to a GET request unless it is
            // set.
            return new JsonResult { Data = certDetails, JsonRequestBehavior = JsonRequestBehavior.AllowGet };
        }
        #endregion



    }
}
#endregion
