/*
 * Looks up pharmacies through a SureScripts web service, either by zip code and radius or by
 * detailed search fields, and turns the first table of the returned DataSet into DownloadPharmacy
 * objects. Each result is then classified against three cached lists of existing pharmacies held
 * in the model. Pharmacies the user picks are written to the database through the pharmacy db
 * helper, with the branch chosen by each one's indicator. The cached lists load lazily and are
 * cleared after a processing pass, so the next call reloads them. Classification must run before
 * processing, because processing relies only on the Indicator already stored on each pharmacy.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using System.Web.Services.Protocols;
using System.Windows.Forms;
using GalraNo.DataAccess;
using GalraNo.Dialogs.PharmacyDownload.Data;
using GalraNo.Dialogs.PharmacyDownload.Model;
using GalraNo.Dialogs.PharmacyDownload.View;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data;
using GalraNo.Erx.NGSureScriptsWS;
using GalraNo.Erx;

namespace GalraNo.Dialogs.PharmacyDownload.Presenter
{
    /// <summary>
    /// Presenter behind the pharmacy download dialog: the view shows every message and prompt, and
    /// the db helper does every database read and write.
    /// </summary>
    public class PharmacyDownloadPresenter
    {
        /// <summary>
        /// Text and captions shown through the view; constants in a pair are passed together as
        /// message and caption.
        /// </summary>
        public const string NO_PHARMACIES_FOUND_MSG = "No pharmacies matched your search criteria.";
        public const string NO_PHARMACIES_FOUND = "No Pharmacies Found";
        public const string ERROR_IN_PHARM_SEARCH = "Error searching for pharmacies.";
        public const string ERROR_SELECT_A_PHARMACY = "Please select a pharmacy to use.";
        public const string ERROR_NO_PHARM_SELECTED = "No Pharmacy Selected";
        public const string ERROR_SELECT_ONE_PHARMACY = "Please select only one pharmacy to use.";
        public const string ERROR_MULTIPLE_PHARMS_SELECTED = "Multiple Pharmacies Selected";
        public const string ERROR_CANNOT_ERX_TO_EXPIRED = "You cannot e-prescribe to an expired pharmacy.";
        public const string ERROR_INVALID_PHARM_SELECTED = "Invalid Pharmacy Selected";
        public const string ERROR_MULT_MATCHING_SYSTEM_PHARMS = "The selected e-prescribing pharmacy must be " +
            "manually-mapped to a system pharmacy because it matches two existing, unmapped system pharmacies.";
        public const string ERROR_MULT_MATCHING_DOWNLOAD_PHARMS = "The selected e-prescribing pharmacy must be " +
            "manually-mapped to a system pharmacy because two downloaded pharmacies match a system pharmacy.";
        public const string ERROR_UNABLE_TO_UNHIDE_PHARMS = "This pharmacy has been marked as 'hidden' by the system " +
            "administrator. You do not have the ability to unhide and use the pharmacy.";
        public const string MSG_PHARMS_APPLIED = "Pharmacies Applied to System";
        /// <summary>
        /// Receives every user message and both confirmation prompts.
        /// </summary>
        private readonly IPharmacyDownloadView _view;
        /// <summary>
        /// Kept as a string and parsed to an int each time it is needed; the TryParse calls yield 0
        /// for non-numeric text, while AddAuditColumns uses int.Parse, which throws.
        /// </summary>
        private readonly string _UserId;
        /// <summary>
        /// Holds the cached existing-eRx, mapped-master and unmapped-master pharmacy lists that are
        /// shared by classification and processing.
        /// </summary>
        private readonly PharmacyDownloadResultsModel _model;
        /// <summary>
        /// Not readonly: it is created on the first web service call and then reused for every
        /// later search.
        /// </summary>
        private ISureScriptsWebServicev4 _webService;
        /// <summary>
        /// Supplies the SiteID sent with both web service searches.
        /// </summary>
        private readonly SureScriptsSettings _SSSettings;
        /// <summary>
        /// Both helpers are protected so subclasses can reach them; they are set once, in the
        /// constructor, from the virtual factory methods.
        /// </summary>
        protected readonly IPermissionHelper _permissionHelper;
        protected readonly IPharmacyDataDbHelper _pharmacyDataDbHelper;

        /// <summary>
        /// Constructor that initializes the parent main view for the current screen and creates a new PharmacyDownload Model
        /// </summary>
        public PharmacyDownloadPresenter(IPharmacyDownloadView view, string sUserId)
        {
            // The model starts with empty lists; PopulateModelPharmacyLists fills them on first
            // use.
            _view = view;
            _UserId = sUserId;
            _model = new PharmacyDownloadResultsModel();

            // These are virtual calls made from the constructor, so an override runs before any
            // derived constructor body and must not depend on fields that body sets.
            _pharmacyDataDbHelper = GetPharmacyDbHelper();
            _permissionHelper = GetPermissionHelper();
            // A new settings object is built for each presenter, so the SiteID reflects the
            // configuration when the dialog opens.
            _SSSettings = new SureScriptsSettings();
        }

        /// <summary>
        /// Searches the pharmacies.
        /// </summary>
        /// <param name="searchZips">The search zips.</param>
        /// <returns>
        /// Returns the pharmacies.
        /// </returns>
        public IEnumerable<DownloadPharmacy> SearchForPharmacies(IEnumerable<ZipCodeRadiusPair> searchZips)
        {
            // An empty list is returned, rather than null, when the search fails or finds nothing.
            List<DownloadPharmacy> lPharms = new List<DownloadPharmacy>();

            // All zip and radius pairs are flattened into one string, because the radius web call
            // takes them in a single parameter.
            string strSearchPairs = ZipCodeRadiusPair.ConvertListPairsToString(searchZips.ToList());

            // Returns null when the web call throws or no service could be created, since those
            // errors are handled inside.
            DataSet dsDownload = GetPharmaciesFromWebService(strSearchPairs);
            // Null or empty results have already been reported to the user, so the caller just
            // gets an empty list.
            if (!ValidateWebServiceResults(dsDownload))
            { 
                return lPharms; 
            }

            CreatePharmaciesFromRows(lPharms, dsDownload);
            // Classification loads the model lists, so after this call each pharmacy carries the
            // Indicator that the processing methods switch on.
            SetTypesForPharmacies(ref lPharms);

            return lPharms;
        }

        /// <summary>
        /// Searches for pharmacies.
        /// </summary>
        /// <param name="searchParams">The search parameters.</param>
        public IEnumerable<DownloadPharmacy> SearchForPharmacies(DownloadPharmacySearchParams searchParams)
        {
            // Same pipeline as the zip-radius overload; only the web call differs.
            List<DownloadPharmacy> lstResults = new List<DownloadPharmacy>();

            DataSet dsDownload = SearchForPharmaciesFromWebService(searchParams);
            if (!ValidateWebServiceResults(dsDownload))
            {
                return lstResults;
            }

            CreatePharmaciesFromRows(lstResults, dsDownload);
            SetTypesForPharmacies(ref lstResults);
            
            return lstResults;
        }

        /// <summary>
        /// Processes the selected pharmacies.
        /// </summary>
        /// <param name="Pharmacies">List of downloaded pharmacies.</param>
        public bool ProcessSelectedPharmaciesForErxing(IEnumerable<DownloadPharmacy> Pharmacies)
        {
            // Returns false for every validation failure and for a declined or forbidden unhide.
            // It returns true on success and also after an unexpected exception, which is shown to
            // the user and then swallowed.
            try
            {
                List<DownloadPharmacy> lstPharmacies = Pharmacies.ToList();
                // Exactly one pharmacy must be selected: zero and more than one are both rejected
                // with their own messages.
                if (!lstPharmacies.Any())
                { 
                    _view.ShowMessageToUser(ERROR_SELECT_A_PHARMACY, ERROR_NO_PHARM_SELECTED, MessageBoxIcon.Hand);
                    return false;
                }
                if (lstPharmacies.Count() > 1)
                { 
                    _view.ShowMessageToUser(ERROR_SELECT_ONE_PHARMACY, ERROR_MULTIPLE_PHARMS_SELECTED, MessageBoxIcon.Hand);
                    return false;
                }

                // The count checks above guarantee a single element here.
                DownloadPharmacy dpSelected = lstPharmacies.First();

                // Expired pharmacies are refused outright and are not written anywhere by this
                // path.
                if (dpSelected.Indicator == DownloadPharmacyIndicatorEnum.Expired)
                { 
                    _view.ShowMessageToUser(ERROR_CANNOT_ERX_TO_EXPIRED, ERROR_INVALID_PHARM_SELECTED, MessageBoxIcon.Hand);
                    return false;
                }
                // Both multiple-match cases still run through ProcessSelectedPharmacies, which
                // stores them as eRx pharmacies for manual mapping, but return false so the caller
                // does not use them.
                if (dpSelected.Indicator == DownloadPharmacyIndicatorEnum.MultipleMatchingPharmacies)
                {
                    _view.ShowMessageToUser(ERROR_MULT_MATCHING_SYSTEM_PHARMS, ERROR_INVALID_PHARM_SELECTED, MessageBoxIcon.Hand);
                    ProcessSelectedPharmacies(lstPharmacies);
                    return false;
                }
                if (dpSelected.Indicator == DownloadPharmacyIndicatorEnum.MatchesAnotherDownloadedPharm) {
                    _view.ShowMessageToUser(ERROR_MULT_MATCHING_DOWNLOAD_PHARMS, ERROR_INVALID_PHARM_SELECTED, MessageBoxIcon.Hand);
                    ProcessSelectedPharmacies(lstPharmacies);
                    return false;
                }

                // Unhiding needs the Delete right of the pharmacy module's security settings;
                // without it the user only gets an explanation.
                if (dpSelected.Indicator == DownloadPharmacyIndicatorEnum.MatchesHiddenPharmacy)
                {
                    ModuleSecuritySettings mssPharm = _permissionHelper.GetPharmacyModuleSecuritySettings();
                    if (!mssPharm.Delete)
                    {
                        _view.ShowMessageToUser(ERROR_UNABLE_TO_UNHIDE_PHARMS, ERROR_INVALID_PHARM_SELECTED, MessageBoxIcon.Hand);
                        return false;
                    }

                    // The user can decline, and then nothing is written and false is returned.
                    bool bConfirmUnhide = _view.PromptUserToUnhideAndMapPharmacy(dpSelected);
                    if (!bConfirmUnhide) { return false; }

                    int iUserId;
                    // A non-numeric user ID leaves iUserId at 0, and that value is passed on to
                    // the db helper.
                    Int32.TryParse(_UserId, out iUserId);

                    _pharmacyDataDbHelper.UnhideAndMapPharmacy(dpSelected, iUserId);
                }
                else
                {
                    // Every other indicator, such as CanBeMapped, NewToSystem or
                    // AlreadyMappedInSystem, goes through the general per-indicator processing.
                    ProcessSelectedPharmacies(lstPharmacies);
                }
            }
            catch (Exception e)
            {
                // Includes exceptions thrown by UpdateExistingRecords, which does not catch its
                // own errors.
                _view.ShowMessageToUser(e.Message, "Error Processing Pharmacies", MessageBoxIcon.Hand);
            }

            // Reached after success and after a caught exception alike.
            return true;
        }


        /// <summary>
        /// Processes the selected pharmacies.
        /// </summary>
        public void ProcessSelectedPharmacies(IEnumerable<DownloadPharmacy> lstPharmacies)
        {
            // One counter per outcome; each is raised only when its handler returns true, and the
            // counters feed the summary message.
            int iMappedCount = 0;
            int iExpiredCount = 0;
            int iUpdatedCount = 0;
            int iAddedCount = 0;
            int iErxAddedCount = 0;

            //Fills the two lists of pharmacies that have been stored for the lifetime of the dialog.
            PopulateModelPharmacyLists();


            // Indicators with no case here, for example MatchesHiddenPharmacy, are skipped
            // silently. A pharmacy already flagged HasBeenProcessed makes its handler return
            // false, so it is not counted twice.
            foreach (DownloadPharmacy dp in lstPharmacies)
            {
                switch (dp.Indicator)
                {
                    case DownloadPharmacyIndicatorEnum.CanBeMapped:
                        if (MatchPharmacyToExistingRecord(dp)) { iMappedCount++; }
                        break;
                    case DownloadPharmacyIndicatorEnum.Expired:
                        if (UpdateExpiredPharmacy(dp)) { iExpiredCount++; }
                        break;
                    case DownloadPharmacyIndicatorEnum.AlreadyMappedInSystem:
                        if (UpdateExistingRecords(dp)) { iUpdatedCount++; }
                        break;
                    case DownloadPharmacyIndicatorEnum.NewToSystem:
                        if (AddPharmacyToSystem(dp)) { iAddedCount++; }
                        break;
                    // Both ambiguous-match kinds are only upserted into the eRx pharmacy list and
                    // are never mapped automatically.
                    case DownloadPharmacyIndicatorEnum.MultipleMatchingPharmacies:
                        if (AddPharmacyToErxPharmacies(dp)) { iErxAddedCount++; }
                        break;
                    case DownloadPharmacyIndicatorEnum.MatchesAnotherDownloadedPharm:
                        if (AddPharmacyToErxPharmacies(dp)) { iErxAddedCount++; }
                        break;
                    default:
                        break;
                }
            }

            // Clear the stored lists of pharmacies since they are now outdated due to the edits made above.
            _model.ClearLists();

            // The counts are passed in a different order from the report's line order. For
            // example, 2 mapped and 1 added give "2 pharmacies were mapped to existing
            // pharmacies." followed by a new line and "1 pharmacy was added for e-Prescribing."
            StringBuilder sbMsg = BuildReportString(iAddedCount, iUpdatedCount, iExpiredCount, iMappedCount, iErxAddedCount);

            // The builder is empty when every count is zero, so no dialog appears when nothing
            // changed.
            if (sbMsg.Length > 0)
            { 
                _view.ShowMessageToUser(sbMsg.ToString(), MSG_PHARMS_APPLIED, MessageBoxIcon.Asterisk);
            }

        }

        /// <summary>
        /// Passes straight through to the db helper; there is no caching and no use of the model
        /// lists.
        /// </summary>
        public PharmacyData GetMappedPharmacyForDownloadedPharmacy(DownloadPharmacy dp)
        {
            return _pharmacyDataDbHelper.GetMappedSystemPharmacyFromErxPharmacy(dp);
        }

        /// <summary>
        /// Validates the search results.
        /// </summary>
        /// <param name="ds">The ds.</param>
        /// <returns>
        /// Returns results of validation.
        /// </returns>
        private bool ValidateWebServiceResults(DataSet ds)
        {
            // Null means the web call failed or no service was available, which is reported
            // differently from an empty result.
            if (ds == null)
            {
                _view.ShowMessageToUser(ERROR_IN_PHARM_SEARCH, NO_PHARMACIES_FOUND, MessageBoxIcon.Hand);
                return false; 
            }

            // Only the first table is inspected, matching CreatePharmaciesFromRows, which reads
            // only Tables[0].
            if ((ds.Tables.Count == 0) || (ds.Tables[0].Rows.Count == 0))
            {
                _view.ShowMessageToUser(NO_PHARMACIES_FOUND_MSG, NO_PHARMACIES_FOUND,
                                                    MessageBoxIcon.Hand);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Creates the pharmacies from rows.
        /// </summary>
        /// <param name="lstResults">The lstResults.</param>
        /// <param name="ds">The ds.</param>
        private static void CreatePharmaciesFromRows(List<DownloadPharmacy> lstResults, DataSet ds)
        {
            // Each row of the first table becomes one pharmacy. Every named column must exist, or
            // the DataRow indexer throws; a null string column becomes an empty string through
            // ToString.
            lstResults.AddRange(from DataRow dr in ds.Tables[0].Rows
                                select
                                    new DownloadPharmacy
                                    {
                                        // The two date fields go through Convert.ToDateTime, so
                                        // those columns need values convertible to DateTime.
                                        AddressLine1 = dr["address_line_1"].ToString(),
                                        AddressLine2 = dr["address_line_2"].ToString(),
                                        City = dr["city"].ToString(),
                                        EnrollDate = Convert.ToDateTime(dr["surescripts_enroll_date"]),
                                        Fax = dr["fax"].ToString(),
                                        NCPDPID = dr["NCPDP_ID"].ToString(),
                                        NPI = dr["NPI"].ToString(),
                                        PharmacyName = dr["name"].ToString(),
                                        Phone = dr["phone"].ToString(),
                                        State = dr["state"].ToString(),
                                        UnEnrollDate = Convert.ToDateTime(dr["surescripts_unenroll_date"]),
                                        Zip = dr["zip"].ToString(),
                                        PartnerAccount = dr["surescripts_partner_account"].ToString(),
                                        ServiceLevel = dr["service_level"].ToString(),
                                        StoreNumber = dr["store_number"].ToString(),
                                        PharmacyModel = dr["pharmacy_model"].ToString(),
                                        PharmacyNetwork = dr["network"].ToString(),
                                        SpecialtyIndicator = dr["specialty_ind"].ToString(),
                                        LongTermCareIndicator = dr["longtermcare_ind"].ToString()
                                    });
        }

        /// <summary>
        /// Builds the report string.
        /// </summary>
        /// <param name="iAddedCount">The i added count.</param>
        /// <param name="iUpdatedCount">The i updated count.</param>
        /// <param name="iExpiredCount">The i expired count.</param>
        /// <param name="iMatchCount">The i match count.</param>
        /// <param name="iErxAddedCount">The i erx added count.</param>
        /// <returns></returns>
        private static StringBuilder BuildReportString(int iAddedCount, int iUpdatedCount, int iExpiredCount, int iMatchCount, int iErxAddedCount)
        {
            // Returned empty when every count is zero.
            var sbMsg = new StringBuilder();

            // Sections are appended in a fixed order (mapped, expired, updated, added, eRx added),
            // and each uses a singular sentence for a count of 1.
            if ((iMatchCount + iExpiredCount + iUpdatedCount + iAddedCount + iErxAddedCount) > 0)
            {
                if (iMatchCount > 0)
                {
                    if (iMatchCount == 1) { sbMsg.Append("1 pharmacy was mapped to an existing pharmacy."); }
                    else { sbMsg.AppendFormat("{0} pharmacies were mapped to existing pharmacies.", iMatchCount); }
                }
                if (iExpiredCount > 0)
                {
                    // A new line is put in front only when earlier text exists, so the message
                    // never starts with a blank line. This pattern repeats for each later section.
                    String strHardReturn = String.Empty;
                    if (sbMsg.Length > 0) { strHardReturn = Environment.NewLine; }
                    if (iExpiredCount == 1) { sbMsg.AppendFormat("{0}1 pharmacy was marked as 'Expired'.", strHardReturn); }
                    else { sbMsg.AppendFormat("{0}{1} pharmacies were marked as 'Expired'.", strHardReturn, iExpiredCount); }
                }
                if (iUpdatedCount > 0)
                {
                    String strHardReturn = String.Empty;
                    if (sbMsg.Length > 0) { strHardReturn = Environment.NewLine; }
                    if (iUpdatedCount == 1) { sbMsg.AppendFormat("{0}1 existing pharmacy was updated.", strHardReturn); }
                    else { sbMsg.AppendFormat("{0}{1} existing pharmacies were updated.", strHardReturn, iUpdatedCount); }
                }
                if (iAddedCount > 0)
                {
                    String strHardReturn = String.Empty;
                    if (sbMsg.Length > 0) { strHardReturn = Environment.NewLine; }
                    if (iAddedCount == 1) { sbMsg.AppendFormat("{0}1 pharmacy was added for e-Prescribing.", strHardReturn); }
                    else { sbMsg.AppendFormat("{0}{1} pharmacies were added for e-Prescribing.", strHardReturn, iAddedCount); }
                }
                if (iErxAddedCount > 0)
                {
                    String strHardReturn = String.Empty;
                    if (sbMsg.Length > 0) { strHardReturn = Environment.NewLine; }
                    if (iErxAddedCount == 1) { sbMsg.AppendFormat("{0}1 pharmacy was added to the e-prescribing pharmacy list.  It can be used for manual pharmacy mapping.", strHardReturn); }
                    else { sbMsg.AppendFormat("{0}{1} pharmacies were added to the e-prescribing pharmacy list.  They can be used for manual pharmacy mapping.", strHardReturn, iErxAddedCount); }
                }
            }
            return sbMsg;
        }

        /// <summary>
        /// Upserts a pharmacy into the eRx pharmacy table only, without any system mapping; it is
        /// used for the two ambiguous-match indicators.
        /// </summary>
        private bool AddPharmacyToErxPharmacies(DownloadPharmacy dp)
        {
            // HasBeenProcessed guards against writing the same downloaded pharmacy twice in one
            // dialog session.
            if (dp.HasBeenProcessed) { return false; }

            PharmacyData pdTemp;
            // First throws InvalidOperationException when no cached eRx pharmacy has this NCPDP
            // ID, and that case is treated as not yet stored.
            try { pdTemp = _model.ExistingSurescriptsPharmacies.First(dpTemp => dp.NCPDPID.Equals(dpTemp.NCPDPID)); }
            catch (InvalidOperationException) { pdTemp = null; }
            // An existing record that dp.Equals reports as equal needs no write and is not
            // counted.
            if (pdTemp != null && dp.Equals(pdTemp)) { return false; }

            int iUserId;
            Int32.TryParse(_UserId, out iUserId);

            bool bResult;

            try
            {
                // The helper's return value becomes the result, so a false from the upsert means
                // the pharmacy is not counted.
                bResult = _pharmacyDataDbHelper.UpsertErxPharmacyRecord(dp, iUserId);
            }
            catch (PharmacyDataDbException pdde)
            { 
                // On either exception path the pharmacy stays unprocessed, so a later pass may try
                // it again.
                _view.ShowMessageToUser(pdde.Message, "Error Adding eRx Pharmacy", MessageBoxIcon.Hand);
                return false;
            }
            catch (Exception e)
            {
                _view.ShowMessageToUser(String.Format("Error attempting to add a pharmacy [{1}] to the list of available eRx" +
                                                        " pharmacies. {0}", e.Message, dp.PharmacyName),
                                                        "Error Adding eRx Pharmacy",
                                                        MessageBoxIcon.Hand);
                return false;
            }
            // Marked processed even when the upsert returned false, as long as it did not throw.
            dp.HasBeenProcessed = true;
            return bResult;
        }
        /// <summary>
        /// Adds the pharmacy to system.
        /// </summary>
        /// <param name="dp">Downloaded pharmacy.</param>
        /// <returns>
        /// Returns if pharmacy was added to system.
        /// </returns>
        private bool AddPharmacyToSystem(DownloadPharmacy dp)
        {
            // Adds a brand-new pharmacy to the system; success here means only that the helper did
            // not throw.
            if (dp.HasBeenProcessed) { return false; }

            int iUserId;
            Int32.TryParse(_UserId, out iUserId);

            try
            {
                // The helper call returns nothing that is checked, so a completed call counts as
                // one added pharmacy.
                _pharmacyDataDbHelper.AddNewPharmacyToSystem(dp, iUserId);
            }
            catch (PharmacyDataDbException pdde)
            {
                _view.ShowMessageToUser(pdde.Message, "Error Adding Pharmacy", MessageBoxIcon.Hand);
                return false;
            }
            catch (Exception e)
            {
                _view.ShowMessageToUser(String.Format("Error attempting to add a pharmacy [{1}] to the system. {0}", e.Message, dp.PharmacyName),
                                                            "Error Adding Pharmacy",
                                                            MessageBoxIcon.Hand);
                return false;
            }
            // Set only after a successful add, so a failed add can be retried.
            dp.HasBeenProcessed = true;
            return true; 
        }

        /// <summary>
        /// Updates the existing records.
        /// </summary>
        /// <param name="dp">Downloaded pharmacy.</param>
        /// <returns>
        /// Returns if pharmacies was updated.
        /// </returns>
        private bool UpdateExistingRecords(DownloadPharmacy dp)
        {
            // Refreshes the stored eRx record of a pharmacy that is already mapped.
            if (dp.HasBeenProcessed) { return false; }

            PharmacyData pdTemp;

            // With no cached eRx record for this NCPDP ID there is nothing to update, and the
            // method returns false.
            try { pdTemp = _model.ExistingSurescriptsPharmacies.First(dpTemp => dp.NCPDPID.Equals(dpTemp.NCPDPID)); }
            catch (InvalidOperationException) { return false; }
           
            if (pdTemp == null) { return false; }
            // An unchanged record, by dp.Equals, is skipped and not counted as updated.
            if (dp.Equals(pdTemp)) { return false; }

            int iUserId;
            Int32.TryParse(_UserId, out iUserId);

            // Not wrapped in try: exceptions propagate out of ProcessSelectedPharmacies to the
            // catch in ProcessSelectedPharmaciesForErxing.
            bool bResult = _pharmacyDataDbHelper.UpsertErxPharmacyRecord(dp, iUserId);
            dp.HasBeenProcessed = true;

            return bResult;
        }

        /// <summary>
        /// Updates the expired pharmacy.
        /// </summary>
        /// <param name="dp">Downloaded pharmacy.</param>
        /// <returns>
        /// Returns if pharmacy was updated.
        /// </returns>
        private bool UpdateExpiredPharmacy(DownloadPharmacy dp)
        {
            // Handles a pharmacy reported as expired: its map is removed and, if it is known, its
            // dates are refreshed.
            if (dp.HasBeenProcessed) { return false; }

            PharmacyData pdTemp;
            // A missing cached record is not an error here; it only skips the date update below.
            try { pdTemp = _model.ExistingSurescriptsPharmacies.First(dpTemp => dp.NCPDPID.Equals(dpTemp.NCPDPID)); }
            catch (InvalidOperationException) { pdTemp = null; }

            // The map is removed whether or not an eRx record exists, and this runs before the
            // date comparison.
            bool bRemoveMapResult = _pharmacyDataDbHelper.RemovePharmacyMap(dp.NCPDPID);
            bool bUpdateRecordResult = false;

            if (pdTemp != null)
            {
                // Only update the unenroll date if this pharmacy is already in the database.
                if (!pdTemp.EnrollDate.Equals(dp.EnrollDate) || !pdTemp.UnEnrollDate.Equals(dp.UnEnrollDate))
                {
                    int iUserId;
                    Int32.TryParse(_UserId, out iUserId);

                    // Runs only when the enroll or unenroll date differs from the stored one.
                    bUpdateRecordResult = _pharmacyDataDbHelper.UpsertErxPharmacyRecord(dp, iUserId);
                }
            }

            dp.HasBeenProcessed = true;

            // Counted as expired if either step reported a change. For example, a removed map plus
            // unchanged dates gives true || false = true.
            return bUpdateRecordResult || bRemoveMapResult;
        }

        /// <summary>
        /// Matches the pharmacy to existing record.
        /// </summary>
        /// <param name="dp">Downloaded pharmacy.</param>
        /// <returns>
        /// Returns if pharmacies were mapped successfully.
        /// </returns>
        private bool MatchPharmacyToExistingRecord(DownloadPharmacy dp)
        {
            // Auto-maps a downloaded pharmacy to an unmapped system master pharmacy.
            if (dp.HasBeenProcessed) { return false; }

            try
            {
                // Takes the first cached unmapped master entry whose NCPDP ID or fax matches and
                // whose DeleteInd is not "Y" in any case. A match on fax alone is enough.
                var pdPharmMstr = _model
                    .UnmappedPharmacyMstrPharmacies
                    .First(
                        dpTemp =>
                            (dp.NCPDPID.Equals(dpTemp.NCPDPID) || dp.Fax.Equals(dpTemp.Fax)) &&
                            !dpTemp.DeleteInd.ToString(CultureInfo.InvariantCulture).Equals("Y", StringComparison.InvariantCultureIgnoreCase));

                // PharmacyID must hold a Guid string; otherwise the constructor throws, and the
                // general catch below reports it.
                var guidPharmId = new Guid(pdPharmMstr.PharmacyID);
                int iUserId;
                Int32.TryParse(_UserId, out iUserId);

                _pharmacyDataDbHelper.AddPharmacyMap(dp, guidPharmId, iUserId);

                dp.HasBeenProcessed = true;
                // Removing the entry from the cached list stops a second downloaded pharmacy from
                // mapping to the same master entry in this pass.
                _model.UnmappedPharmacyMstrPharmacies.Remove(pdPharmMstr);

                return true;
            }
            //Nothing found to match
            catch (InvalidOperationException ioe)
            {
                // Usually comes from First finding no candidate; the pharmacy stays unprocessed
                // and is not counted.
                _view.ShowMessageToUser(String.Format("The system could not find a pharmacy to auto-match.  Pharmacy: {0}; Error: {1}", dp.PharmacyName, ioe.Message),
                                                            "Pharmacy Match Error",
                                                            MessageBoxIcon.Hand);
            }
            catch (Exception e)
            {
                // Any other failure, such as a bad Guid or a helper error, is reported the same
                // way and returns false.
                _view.ShowMessageToUser(String.Format("The system could not auto-match a pharmacy as expected. " +
                                                            " Pharmacy: {0}; Error: {1}", dp.PharmacyName, e.Message),
                                                            "Pharmacy Match Error",
                                                            MessageBoxIcon.Hand);
            }

            return false;
        }

        /// <summary>
        /// Sets the types for pharmacies.
        /// </summary>
        /// <param name="lstDownloadedPharms">Downloaded pharmacies in a list.</param>
        private void SetTypesForPharmacies(ref List<DownloadPharmacy> lstDownloadedPharms)
        {
            // The master lists must be loaded before SetIndicator compares against them.
            PopulateModelPharmacyLists();

            foreach (DownloadPharmacy downloadPharmLoopVar in lstDownloadedPharms)
            {
                // Counts how many pharmacies in this same result set MatchPharmacies pairs with
                // the current one. For example, if it pairs the current one with two entries,
                // iCount is 2 and the multiple-match flag is set.
                var iCount = lstDownloadedPharms.Count(x => PharmacyData.MatchPharmacies(x, downloadPharmLoopVar));
                var bMultipleMatches = iCount > 1;
                // SetIndicator decides the final category from this flag and the mapped and
                // unmapped master lists.
                downloadPharmLoopVar.SetIndicator(bMultipleMatches, _model.MappedPharmacyMstrPharmacies, _model.UnmappedPharmacyMstrPharmacies);
            }
        }

        /// <summary>
        /// Populates the model pharmacy lists.
        /// </summary>
        private void PopulateModelPharmacyLists()
        {
            // Each list is fetched only while it is empty, so a list the database returns empty is
            // fetched again on every call. ClearLists forces a full reload on the next call.
            if (_model.ExistingSurescriptsPharmacies.Count == 0)
            {
                _model.ExistingSurescriptsPharmacies = _pharmacyDataDbHelper.GetAllErxPharmacyData();
            }
            if (_model.UnmappedPharmacyMstrPharmacies.Count == 0)
            {
                _model.UnmappedPharmacyMstrPharmacies = _pharmacyDataDbHelper.GetUnmappedPharmacyMasterEntries();
            }
            if (_model.MappedPharmacyMstrPharmacies.Count == 0)
            {
                _model.MappedPharmacyMstrPharmacies = _pharmacyDataDbHelper.GetMappedPharmacyMasterEntries();
            }
        }

        /// <summary>
        /// Gets the pharmacies from web service.
        /// </summary>
        /// <param name="ZipCodes">Zip codes.</param>
        /// <returns>
        /// Returns pharmacies for combination of zip code with radius.
        /// </returns>
        private DataSet GetPharmaciesFromWebService(string ZipCodes, GalraNo.Data.DatabaseClient dbClient = null)
        {
            // Stays null when the service is missing or any exception is caught, which callers
            // treat as a failed search.
            DataSet dsTemp = null;

            try
            {
                // The web service is created once and reused; dbClient matters only on that first
                // creation.
                if (_webService == null) { _webService = GetWebService(dbClient); }

                // If the factory returns null, the method returns null without showing a message
                // here.
                if (_webService != null)
                {
                    // The zip-radius string comes from ZipCodeRadiusPair.ConvertListPairsToString,
                    // and the site ID from the SureScripts settings.
                    dsTemp = _webService.DownloadPharmaciesViaRadius(ZipCodes, _SSSettings.SiteID, true);

                    // Audit columns are added only when at least one table came back, because
                    // AddAuditColumns indexes Tables[0].
                    if ((dsTemp != null) && (dsTemp.Tables.Count > 0))
                    {
                        AddAuditColumns(ref dsTemp);
                    }
                }
            }
            catch (SoapException ex)
            {
                // Every catch hands the exception to Utility.CatchHandler with a context label,
                // and the method then returns whatever dsTemp holds.
                Utility.CatchHandler(ex, "SendMessageToGalraNo()");
            }
            catch (WebException wex)
            {
                string sMsgtoDisp = string.Empty;

                // Known network statuses become a readable message. Any other status leaves an
                // empty message, but the original exception is kept as the inner exception.
                switch (wex.Status)
                {
                    case (WebExceptionStatus.NameResolutionFailure):
                        sMsgtoDisp = "Problems resolving WebService, please check Web Service URL";
                        break;
                    case (WebExceptionStatus.ConnectFailure):
                        sMsgtoDisp = "Problems Connecting";
                        break;
                    case (WebExceptionStatus.ProtocolError):
                        sMsgtoDisp = "Either Web Service was not found or access to the web service was denied, please ensure the web service is running at the specified server";
                        break;
                    case (WebExceptionStatus.SecureChannelFailure):
                        sMsgtoDisp = "SSL Failure, please ensure SSL Setup and check Web Service URL";
                        break;
                    case (WebExceptionStatus.Timeout):
                        sMsgtoDisp = "Call to Web Service Timed Out";
                        break;
                    default:
                        break;
                }

                // Wrapping keeps the WebException as the inner exception, so its details are still
                // available to the handler.
                Utility.CatchHandler(new Exception(sMsgtoDisp, wex), "SendMessageToGalraNo()");
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "GetPharmaciesFromWebService()");
            }

            return dsTemp;
        }

        /// <summary>
        /// Same flow and error handling as GetPharmaciesFromWebService, but it calls the
        /// multi-field search instead of the radius download.
        /// </summary>
        private DataSet SearchForPharmaciesFromWebService(DownloadPharmacySearchParams srchParms, GalraNo.Data.DatabaseClient dbClient = null)
        {
            DataSet dsTemp = null;

            try
            {
                if (_webService == null) { _webService = GetWebService(dbClient); }

                if (_webService != null)
                {
                    // The zip is formatted with the invariant culture, so its text does not depend
                    // on the user's locale settings.
                    dsTemp = _webService.SearchForPharmacy(_SSSettings.SiteID, srchParms.PharmacyName,
                                                           srchParms.NCPDP, srchParms.PhoneNumber, srchParms.FaxNumber, 
                                                           srchParms.Zip.ToString(CultureInfo.InvariantCulture),
                                                           srchParms.Radius, srchParms.City, srchParms.State);

                    if ((dsTemp != null) && (dsTemp.Tables.Count > 0))
                    {
                        AddAuditColumns(ref dsTemp);
                    }
                }
            }
            catch (SoapException ex)
            {
                Utility.CatchHandler(ex, "SendMessageToGalraNo()");
            }
            catch (WebException wex)
            {
                string sMsgtoDisp = string.Empty;

                switch (wex.Status)
                {
                    case (WebExceptionStatus.NameResolutionFailure):
                        sMsgtoDisp = "Problems resolving WebService, please check Web Service URL";
                        break;
                    case (WebExceptionStatus.ConnectFailure):
                        sMsgtoDisp = "Problems Connecting";
                        break;
                    case (WebExceptionStatus.ProtocolError):
                        sMsgtoDisp = "Either Web Service was not found or access to the web service was denied, please ensure the web service is running at the specified server";
                        break;
                    case (WebExceptionStatus.SecureChannelFailure):
                        sMsgtoDisp = "SSL Failure, please ensure SSL Setup and check Web Service URL";
                        break;
                    case (WebExceptionStatus.Timeout):
                        sMsgtoDisp = "Call to Web Service Timed Out";
                        break;
                    default:
                        break;
                }

                Utility.CatchHandler(new Exception(sMsgtoDisp, wex), "SendMessageToGalraNo()");
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "SearchForPharmaciesFromWebService()");
            }

            return dsTemp;
        }
        /// <summary>
        /// Adds created_by, modified_by and their timestamps to the first table when they are
        /// missing, then stamps every row with the current user and time.
        /// </summary>
        private void AddAuditColumns(ref DataSet dsTemp)
        {
            // Callers check that Tables.Count is above zero first, so Tables[0] exists here.
            if (dsTemp.Tables[0] != null)
            {
                if (!dsTemp.Tables[0].Columns.Contains("created_by"))
                {
                    var dcCreatedBy = new DataColumn("created_by", Type.GetType("System.Int32"));
                    dsTemp.Tables[0].Columns.Add(dcCreatedBy);
                }
                if (!dsTemp.Tables[0].Columns.Contains("modified_by"))
                {
                    var dcModifiedBy = new DataColumn("modified_by", Type.GetType("System.Int32"));
                    dsTemp.Tables[0].Columns.Add(dcModifiedBy);
                }
                if (!dsTemp.Tables[0].Columns.Contains("create_timestamp"))
                {
                    var dcCreatedTS = new DataColumn("create_timestamp", Type.GetType("System.DateTime"));
                    dsTemp.Tables[0].Columns.Add(dcCreatedTS);
                }
                if (!dsTemp.Tables[0].Columns.Contains("modify_timestamp"))
                {
                    var dcModifiedTS = new DataColumn("modify_timestamp", Type.GetType("System.DateTime"));
                    dsTemp.Tables[0].Columns.Add(dcModifiedTS);
                }

                // A single DateTime.Now is read once, so every row and both timestamp columns
                // share exactly the same value.
                DateTime dNow = DateTime.Now;

                foreach (DataRow dr in dsTemp.Tables[0].Rows)
                {
                    // int.Parse throws FormatException for a non-numeric user ID; the caller's
                    // general catch then sends it to CatchHandler.
                    dr["created_by"] = int.Parse(_UserId);
                    dr["modified_by"] = int.Parse(_UserId);
                    dr["create_timestamp"] = dNow;
                    dr["modify_timestamp"] = dNow;
                }
            }
        }

        /// <summary>
        /// Overridable factory; the default returns the shared PharmacyDataDbHelper.Instance.
        /// </summary>
        protected virtual IPharmacyDataDbHelper GetPharmacyDbHelper()
        {
            return PharmacyDataDbHelper.Instance;
        }
        /// <summary>
        /// Overridable factory; the default builds a new PermissionHelper for each presenter.
        /// </summary>
        protected virtual IPermissionHelper GetPermissionHelper()
        {
            return new PermissionHelper();
        }
        /// <summary>
        /// Overridable factory, called lazily on the first search; the default delegates to
        /// Utility.ConfigureWebService with the optional database client.
        /// </summary>
        protected virtual ISureScriptsWebServicev4 GetWebService(GalraNo.Data.DatabaseClient dbClient = null)
        {
            return Utility.ConfigureWebService(dbClient);
        }
    }
}
