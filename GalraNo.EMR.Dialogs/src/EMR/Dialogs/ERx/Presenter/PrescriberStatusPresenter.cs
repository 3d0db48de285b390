/*
 * Runs the eRx prescriber status dialog: it loads the current provider and related data once, runs
 * a fixed series of checks, and pushes per-check status icons and a filled model to the view.
 * Initialize fetches data through the service and caches it in fields. Each Check method reads
 * those fields, writes display strings into the shared model, and returns OK, WARNING or ERROR.
 * Initialize has to run before CheckAll, because the checks only read the cached values and treat
 * a missing provider or relationship as failure. NavigateToPrescriberStatusView opens the dialog
 * only when a site id is configured.
 */
using System;
using GalraNo.EMR.Dialogs.ERx.Model;
using GalraNo.EMR.Dialogs.ERx.Service;
using GalraNo.EMR.Dialogs.ERx.View;
using System.ComponentModel;
using GalraNo.EMR.Data;
using System.Collections.Generic;

namespace GalraNo.EMR.Dialogs.ERx.Presenter
{
    public class PrescriberStatusPresenter
    {
        private IPrescriberStatusView _view;
        private IPrescriberStatusService _service;
        private PrescriberStatusModel _model;

        /// <summary>
        /// Set only by Initialize. They stay null or false when the service returns no provider,
        /// which makes every check that reads them fall back to ERROR or WARNING.
        /// </summary>
        private ProviderData _provider;
        private GalraNo.EMR.Dialogs.ERx.Data.CategoryGroup _categoryGroup;
        private GalraNo.EMR.Dialogs.ERx.Data.Relationship _relationship;
        private string _retailServiceLevel;
        private string _mailOrderServiceLevel;
        private bool _hasSelfRelationship;

        public PrescriberStatusPresenter()
        {
            _view = new PrescriberStatusForm(this);
            _model = new PrescriberStatusModel();          

            _service = new PrescriberStatusService();
            _model.PropertyChanged += new PropertyChangedEventHandler(Model_PropertyChanged);
        }

        public void NavigateToPrescriberStatusView()
        {
            string siteId = _service.GetSiteId();
            if (string.IsNullOrEmpty(siteId))
            {
                _view.DisplayNoErxSystemMessage();
                return;
            }

            // The cast holds because the constructor always creates a PrescriberStatusForm.
            // ShowDialog blocks until the user closes the dialog.
            PrescriberStatusForm view = (PrescriberStatusForm)_view;
            view.ShowDialog();
        }

        private void Model_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
        }

        public void Initialize()
        {
            // When no provider is returned, nothing else is fetched and ProviderName keeps its
            // previous value, so every provider-based check later reports a failure.
            _provider = _service.GetProvider();

            if (_provider != null)
            {
                _service.GetProviderServiceLevels(_provider, out _retailServiceLevel, out _mailOrderServiceLevel);
                _categoryGroup = _service.GetCategoryGroups(_provider);
                // The relationship is looked up for the user id held in CurrentEnv.
                _relationship = _service.GetProviderUserRelationship(_provider, GalraNo.EMR.Cache.CurrentEnv.user_id);
                _hasSelfRelationship = _service.HasSelfRelationship(_provider);

                string fullName = _provider.FullName;
                if (!string.IsNullOrEmpty(fullName))
                {
                    // For a FullName of "X" the title becomes "Provider Check for X". A null or
                    // empty name falls back to the plain title.
                    _model.ProviderName = "Provider Check for " + fullName;
                }
                else
                {
                    _model.ProviderName = "Provider Check";
                }
            }
        }

        public void CheckAll()
        {
            // Each check overwrites statusSummary, so each icon shows only its own check's result
            // and no overall status is combined.
            Status statusSummary = Status.OK;

            _view.SetProcessingStatus();

            // System Check
            statusSummary = CheckSystem();
            _view.SetIcon(StatusIcon.SYSTEM, statusSummary);

            // Relationship Check
            statusSummary = CheckRelationship();
            _view.SetIcon(StatusIcon.RELATIONSHIP, statusSummary);

            // Workflow Group Check
            statusSummary = CheckWorkflowGroups();
            _view.SetIcon(StatusIcon.WORKFLOW_GROUP, statusSummary);

            // Refills Error Group Check
            statusSummary = CheckErrorsGroups();
            _view.SetIcon(StatusIcon.REFILL_GROUP, statusSummary);

            // Provider Check
            statusSummary = CheckProvider();
            _view.SetIcon(StatusIcon.PROVIDER, statusSummary);

            // Provider Retail Check
            statusSummary = CheckProviderRetailEnrollment();
            _view.SetIcon(StatusIcon.RETAIL_STATUS, statusSummary);

            // Provider Mailorder Check
            statusSummary = CheckProviderMailOrderEnrollment();
            _view.SetIcon(StatusIcon.MAILORDER_STATUS, statusSummary);

            // The model is handed over only after every check has written into it, so the view
            // receives all fields together.
            _view.PrescriberStatusData = _model;
        }

        /// <summary>
        /// Fetches the site id again rather than reusing a cached value. On success the id is also
        /// stored in the model for display.
        /// </summary>
        private Status CheckSystem()
        {
            string siteId = _service.GetSiteId();

            if (string.IsNullOrEmpty(siteId))
            {
                return Status.ERROR;
            }

            _model.SiteId = siteId;

            return Status.OK;
        }

        private Status CheckRelationship()
        {
            if (_relationship != null)
            {
                string relationshipName = _relationship.RelationshipDesc;
                if (!string.IsNullOrEmpty(relationshipName))
                {
                    _model.Relationship = relationshipName;
                }
            }

            // Only the self relationship decides the result. The user relationship description is
            // for display only, and a null or empty description leaves the model's Relationship
            // untouched.
            _model.ProviderHasSelfRelationship = (_hasSelfRelationship ? "Yes" : "No");

            if (!_hasSelfRelationship)
            {
                return Status.ERROR;
            }

            return Status.OK;
        }

        private Status CheckWorkflowGroups()
        {
            if (_categoryGroup != null)
            {
                string workGroup = _categoryGroup.WorkGroup;
                string categoryName = _categoryGroup.CategoryName;

                // Both values are copied to the model even when empty. The result is OK only when
                // both are non-empty; otherwise it is WARNING, which is also the result when no
                // category group was loaded.
                _model.RefillsGroup = workGroup;
                _model.RefillsCategory = categoryName;

                if (!string.IsNullOrEmpty(workGroup) &&
                    !string.IsNullOrEmpty(categoryName))
                {
                    return Status.OK;
                }
            }

            return Status.WARNING;
        }

        /// <summary>
        /// Unlike the workflow check, the error group is written to the model only when it is
        /// non-empty.
        /// </summary>
        private Status CheckErrorsGroups()
        {
            if (_categoryGroup != null)
            {
                string errorGroupName = _categoryGroup.ErrorGroup;
                if (!string.IsNullOrEmpty(errorGroupName))
                {
                    _model.RefillsErrorGroup = errorGroupName;
                    return Status.OK;
                }
            }

            return Status.WARNING;
        }

        /// <summary>
        /// Fills the retail enrollment fields and both service level lists, then reports ERROR
        /// unless SurescriptsValidEnrollment is true. A date equal to DateTime.MinValue counts as
        /// unset and is shown as an empty string; any later date is formatted with
        /// ToShortDateString. Mail-order service levels are filled here as well, so moving them
        /// requires care.
        /// </summary>
        private Status CheckProviderRetailEnrollment()
        {
            if (_provider != null)
            {
                // display enroll date
                string enrollDate = (_provider.SurescriptsEnrollDate > DateTime.MinValue) ? _provider.SurescriptsEnrollDate.ToShortDateString() : string.Empty;

                // display unrenroll date
                string unenrollDate = (_provider.SurescriptsUnenrollDate > DateTime.MinValue) ? _provider.SurescriptsUnenrollDate.ToShortDateString() : string.Empty;

                // populate retail's enroll and unenroll dates
                _model.RetailEnrollDate = enrollDate;
                _model.RetailUnenrollDate = unenrollDate;

                // populate retail status
                _model.RetailStatus = (_provider.SurescriptsValidEnrollment) ? "Enrolled" : string.Empty;
       
                // populate retail service levels
                _model.RetailServiceLevel = GetProviderServiceLevelValues(_retailServiceLevel);

                // populate mailorder service levels
                _model.MailOrderServiceLevel = GetProviderServiceLevelValues(_mailOrderServiceLevel);

                if (_provider.SurescriptsValidEnrollment)
                {
                    return Status.OK;
                }
            }

            return Status.ERROR;
        }

        /// <summary>
        /// Follows the retail check for the LanteTo fields but has no unenroll date and returns
        /// WARNING instead of ERROR, so a missing mail-order enrollment is not treated as fatal.
        /// </summary>
        private Status CheckProviderMailOrderEnrollment()
        {
            if (_provider != null )
            {
                // display enroll date
                string enrollDate = (_provider.LanteToEnrollDate > DateTime.MinValue) ? _provider.LanteToEnrollDate.ToShortDateString() : string.Empty;

                // display mailorder enrollment date
                _model.MailOrderEnrollDate = enrollDate;

                // display mailorder status
                _model.MailOrderStatus = (_provider.LanteToValidEnrollment) ? "Enrolled" : string.Empty;
             
                if (_provider.LanteToValidEnrollment)
                {
                    return Status.OK;
                }
            }
            
            return Status.WARNING;
        }

        /// <summary>
        /// The order of tests sets the severity. A missing SPI is ERROR before anything else. Next
        /// comes ERROR if the provider is enrolled but inactive, or if eRx is not enabled. Then
        /// WARNING if the NPI is missing or the provider is inactive but not enrolled. Example: SPI
        /// present, enrolled, active, eRx enabled and NPI empty gives WARNING.
        /// </summary>
        private Status CheckProvider()
        {
            if (_provider != null)
            {
                string npi = _provider.NationalProviderId;
                string spi = _provider.SPI_Nbr;

                _model.NPI = npi;
                _model.SPI = spi;

                // NPI, SPI and eRx access are written before any test, so the view shows them even
                // when the check fails.
                _model.ProviderErxAccess = (_service.IsProviderErxEnabled() ? "Enabled" : string.Empty);

                if (string.IsNullOrEmpty(spi))
                {
                    return Status.ERROR;
                }

                if ((_service.IsProviderEnrolled(_provider) && !_service.IsProviderActive(_provider)) ||
                    !_service.IsProviderErxEnabled())
                {
                    return Status.ERROR;
                }

                if (string.IsNullOrEmpty(npi) || !_service.IsProviderActive(_provider))
                {
                    return Status.WARNING;
                }

                return Status.OK;
            }

            return Status.ERROR;
        }

        /// <summary>
        /// Turns a numeric service level string into eight flags, one per service level listed
        /// below, always in that order. If the string does not parse as Int32 (null, empty or
        /// non-numeric), the list comes back empty rather than filled with false.
        /// </summary>
        private List<bool> GetProviderServiceLevelValues(string serviceLevel)
        {
            List<bool> values = new List<bool>();

            int serviceLevelAsInt = 0;

            if (Int32.TryParse(serviceLevel, out serviceLevelAsInt))
            {
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_NewRxMedication_Receive, serviceLevelAsInt));
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_ApprovedRefillResponse_Receive, serviceLevelAsInt));
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_DeniedRefillResponse_Receive, serviceLevelAsInt));
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_CanceltoPharmacy_Receive, serviceLevelAsInt));
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_NotificationonMedHistory_Receive, serviceLevelAsInt));
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_InformationonMedHistory_Receive, serviceLevelAsInt));
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_ResolvedMedHistory_Receive, serviceLevelAsInt));
                values.Add(GalraNo.Erx.Utility.VerifyServiceLevel(GalraNo.Erx.enumServiceLevel.Surescripts_Historical_NonPresciption_Receive, serviceLevelAsInt));
            }

            return values;
        }
    }
}
