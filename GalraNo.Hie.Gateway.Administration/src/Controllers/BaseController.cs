/*
 * Base MVC controller for the administration site. It adds an anti-forgery check to every POST and
 * gives derived controllers helpers that turn configuration-service lookups into dropdown data.
 * Each list helper builds a request carrying AppIdentifier.Value, calls the injected service and
 * maps the results to SelectListItem entries. GetCertificateList and the other list methods put an
 * empty-valued "--- Select ---" entry first and return a SelectedItemList, while the certificate
 * selection helper stores its list in ViewData instead.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using GalraNo.Hie.Gateway.Administration.Core.ActionFilters;
using GalraNo.Hie.Gateway.Administration.Models;
using GalraNo.Hie.Gateway.Administration.Utils;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;


namespace GalraNo.Hie.Gateway.Administration.Controllers
{
    /// <summary>
    /// Derived controllers inherit both filters, so they apply to their actions without restating
    /// them.
    /// </summary>
    [LogActionFilter, HieAuthorize]
    public class BaseController : Controller
    {
        /// <summary>
        /// Set only through the second constructor; every list and certificate helper calls it
        /// directly, so a controller built with the parameterless constructor must not use them.
        /// </summary>
        private readonly IHieGatewayConfiguration adminChannelService;

        protected override void OnAuthorization(AuthorizationContext filterContext)
        {
            // The compare ignores case, so POST, post or Post all trigger the token check; other
            // verbs skip it.
            if (string.Compare(filterContext.HttpContext.Request.HttpMethod, "post", true) == 0)
            {
                var at = new ValidateAntiForgeryTokenAttribute();
                // Runs before the base authorization, so a POST with a missing or mismatched
                // anti-forgery token fails here and never reaches the action.
                at.OnAuthorization(filterContext);
            }

            base.OnAuthorization(filterContext);
        }

        #region constructors

        public BaseController()
        {

        }

        public BaseController(IHieGatewayConfiguration adminChannelService)
        {
            this.adminChannelService = adminChannelService;
        }
        #endregion

        #region Protected methods
        protected string GetModelException()
        {
            // Each model-state entry's errors come from ErrorHelper.GetErrors, and empty results
            // are dropped before joining with ", ", e.g. entries giving "Name is required", "" and
            // "Oid is required" yield "Name is required, Oid is required".
            var errorText = ModelState.Values.Select(m => ErrorHelper.GetErrors(m)).ToArray().Where(s => !string.IsNullOrEmpty(s)).Join(", ").Trim();
            return errorText;
        }

        protected SelectedItemList GetCertificateList()
        {
            var selectedItems = new List<SelectListItem>();

            var certificates = adminChannelService.GetCertificatesFromStore(new GetCertificateRequest()
                       {
                           UserContext = new UserContextDto()
                           {
                               AppIdentifier = AppIdentifier.Value
                           }
                       });
            if (certificates.Count() > 0)
            {
                // Text and value are both the certificate name, so a posted selection identifies
                // the certificate by its name.
                selectedItems = certificates
                        .Select((certificate) => new SelectListItem() { Text = certificate.CertificateName, Value = certificate.CertificateName })
                        .ToList();
            }

            // Inserted after mapping so it comes first: with certificates A and B the list is "---
            // Select ---", A, B, and with none it holds only this placeholder.
            selectedItems.Insert(0, new SelectListItem() { Text = "--- Select ---", Value = "" });
            var selectedList = new SelectedItemList();
            selectedList.AddRange(selectedItems);

            return selectedList;
        }

        
        #region Get list items

        protected SelectedItemList GetGalraNoCodeSetListItems()
        {
            var codeSets = adminChannelService.GetCodeSets(new GetHieConfigurationRequest{UserContext = new UserContextDto { AppIdentifier = AppIdentifier.Value}}); 

            // The value is the code set's ExternalId rather than its name, so the posted choice is
            // that identifier.
            var selectedItems = codeSets
                    .Select((codeSet) => new SelectListItem() { Text = codeSet.Name, Value = codeSet.ExternalId })
                    .ToList();
            selectedItems.Insert(0, new SelectListItem() { Text = "--- Select ---", Value = "" });

            var selectedList = new SelectedItemList();
            selectedList.AddRange(selectedItems);

            return selectedList;
        }

        protected SelectedItemList GetExternalSystemsList()
        {
            List<SelectListItem> selectedItems = new List<SelectListItem>();

            List<ExternalSystemDto> externalSystems = adminChannelService.GetExternalSystems(new ExternalSystemsRequest
            {
                UserContext = new UserContextDto()
                {
                    AppIdentifier = AppIdentifier.Value
                }
            });

            if (externalSystems.Count() > 0)
            {
                // The Id is posted back in its string form, so the selection arrives as text.
                selectedItems = externalSystems
                    .Select((externalSystem) => new SelectListItem() { Text = externalSystem.Name, Value = externalSystem.Id.ToString() })
                    .ToList();
                
            }

            selectedItems.Insert(0, new SelectListItem() { Text = "--- Select ---", Value = "" });

            var selectedList = new SelectedItemList();
            selectedList.AddRange(selectedItems);

            return selectedList;
        }
        #endregion
        #endregion

        #region Certificates selection
        /// <summary>
        /// Unlike GetCertificateList this adds no placeholder and returns nothing; the list goes
        /// into ViewData under the caller's prefix, e.g. key "Inbound" stores it as
        /// "InboundCertificates".
        /// </summary>
        protected void InitCertificatesSelection(string key)
        {
            var selectedItems = new List<SelectListItem>();

            
            var certificates = adminChannelService.GetCertificatesFromStore(new GetCertificateRequest()
                       {
                           UserContext = new UserContextDto()
                           {
                               AppIdentifier = AppIdentifier.Value
                           }
                       });
            if (certificates.Count() > 0)
            {
                selectedItems = certificates
                        .Select((certificate) => new SelectListItem() { Text = certificate.CertificateName, Value = certificate.CertificateName })
                        .ToList();
            }
            // Since we can share ViewData (or ViewBag) to different GRID, so need to have unique string
            this.ViewData[key + "Certificates"] = selectedItems;
        }
        #endregion
    }
}
