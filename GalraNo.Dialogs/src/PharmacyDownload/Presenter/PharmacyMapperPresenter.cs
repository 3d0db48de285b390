/*
 * Maps one system pharmacy master record, named by the id given at construction, to an
 * e-prescribing pharmacy, and sorts the candidate e-prescribing pharmacies into lists for the
 * view. The master record is loaded lazily and cached in the model. GetErxPharmacyRecord,
 * GetAllErxPharmacies and MapPharmacy all read that cached copy, so GetPharmacyMstrRecord should
 * run before them. MapPharmacy validates the choice and may unhide the master record or take the
 * e-prescribing pharmacy away from another master record, asking the user through the view first.
 * It then writes the new mapping through the database helper.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Dialogs.PharmacyDownload.Model;
using GalraNo.EMR.Data.Medication;
using GalraNo.Dialogs.PharmacyDownload.View;

namespace GalraNo.Dialogs.PharmacyDownload.Presenter
{
    public class PharmacyMapperPresenter
    {
        public const string ERR_NO_ERX_PHARM_GIVEN = @"Cannot map the e-prescibing pharmacy.  No pharmacy was selected.";
        public const string ERR_NO_SYSTEM_PHARM_IN_MODEL = @"Cannot map the e-prescibing pharmacy.  Internal error: no system pharmacy is loaded in the mapper.";
        public const string ERR_NO_PHARM_FOUND = @"No Pharmacy Found";
        public const string ERR_EXPIRED_ERX_PHARM = @"The selected pharmacy has expired.  Expired pharmacies cannot be mapped for e-prescibing.";
        public const string ERR_EXP_PHARM_FOUND = @"Expired Pharmacy Found";
        public const string ERR_HIDDEN_PHARM_FOUND = @"Hidden Pharmacy Found";
        public const string ERR_HIDDEN_PHARM_FOUND_NO_PERMISSIONS = @"Hidden pharmacies cannot be mapped to e-prescibing pharmacies. This pharmacy has been marked as 'hidden' by the system administrator and you do not have permissions to unhide the pharmacy.";

        #region Private Members
        private readonly IPharmacyMapperView _view;
        protected readonly PharmacyMapperModel _model;
        /// <summary>
        /// Kept as text and parsed to an int only inside MapPharmacy.
        /// </summary>
        private readonly string _UserId;
        protected readonly IPharmacyDataDbHelper _pharmacyDataDbHelper;
        private readonly string _sPharmacyMstrId;
        /// <summary>
        /// When false, a hidden master record cannot be unhidden and so cannot be mapped.
        /// </summary>
        protected bool _bAllowPharmacyDelete;
        #endregion

        #region Constructor

        public PharmacyMapperPresenter(IPharmacyMapperView view, string sUserId, string sPharmacyMstrId, bool bAllowPharmacyDelete)
        {
            this._view = view;
            this._UserId = sUserId;
            this._model = new PharmacyMapperModel();
            this._pharmacyDataDbHelper = GetPharmacyDbHelper();
            this._sPharmacyMstrId = sPharmacyMstrId;
            _bAllowPharmacyDelete = bAllowPharmacyDelete;
        }
        #endregion

        public PharmacyData GetPharmacyMstrRecord()
        {
            // Queries only when nothing is cached. A null result is not kept, so the next call
            // queries again.
            return this._model.PharmacyMstrRecord ?? (this._model.PharmacyMstrRecord = this._pharmacyDataDbHelper.GetPharmacyMasterEntry(this._sPharmacyMstrId));
        }

        public PharmacyData GetErxPharmacyRecord()
        {
            // Always queries again and overwrites the cached mapped record. It passes the cached
            // master record, which is null until GetPharmacyMstrRecord has loaded it.
            this._model.MappedErxPharmacyRecord = this._pharmacyDataDbHelper.GetMappedErxPharmacyFromSystemPharmacy(this._model.PharmacyMstrRecord);
            return this._model.MappedErxPharmacyRecord;
        }

        /// <summary>
        /// Splits unmapped e-prescribing pharmacies by unenroll date: later than now is usable, and
        /// now or earlier is expired. Usable ones that PharmacyData.MatchPharmacies pairs with the
        /// master record are suggested, and the rest are unmapped. With no master record loaded,
        /// the suggested list stays empty. Mapped pharmacies are returned as the helper gives them,
        /// with no expiry split.
        /// </summary>
        public void GetAllErxPharmacies(out List<PharmacyData> lstSuggestedPharms, out List<PharmacyData> lstUnmappedPharms, out List<PharmacyData> lstMappedPharms, out List<PharmacyData> lstExpiredPharms)
        {
            var mappedPharmacyData = this._pharmacyDataDbHelper.GetMappedErxPharmacyData();

            var unmappedPharmacyData = this._pharmacyDataDbHelper.GetUnmappedErxPharmacyData();
            var authorizedPharmacies = unmappedPharmacyData.Where(x => x.UnEnrollDate > DateTime.Now).ToList();
            var expiredPharmacies = unmappedPharmacyData.Where(x => x.UnEnrollDate <= DateTime.Now).ToList();

            lstSuggestedPharms = new List<PharmacyData>();
            lstUnmappedPharms = new List<PharmacyData>();
            lstMappedPharms = mappedPharmacyData;
            lstExpiredPharms = expiredPharmacies;

            if (this._model.PharmacyMstrRecord != null)
            {
                lstSuggestedPharms = authorizedPharmacies.Where(pdTemp => PharmacyData.MatchPharmacies(pdTemp, this._model.PharmacyMstrRecord)).ToList();
                lstUnmappedPharms = authorizedPharmacies.Where(pdTemp => !PharmacyData.MatchPharmacies(pdTemp, this._model.PharmacyMstrRecord)).ToList();
            }
            else
            {
                lstUnmappedPharms = authorizedPharmacies;
            }
        }

        /// <summary>
        /// Acts only on the cached mapped record, so nothing happens unless GetErxPharmacyRecord or
        /// MapPharmacy has found a mapping. The map is removed by NCPDPID and the cache is cleared.
        /// </summary>
        public void UnmapPharmacy()
        {
            if (this._model.MappedErxPharmacyRecord != null)
            {
                this._pharmacyDataDbHelper.RemovePharmacyMap(this._model.MappedErxPharmacyRecord.NCPDPID);
                this._model.MappedErxPharmacyRecord = null;
            }
        }

        public bool MapPharmacy(PharmacyData pdErxPharmacy)
        {
            if (pdErxPharmacy == null)
            {
                this._view.ShowMessageToUser(ERR_NO_ERX_PHARM_GIVEN, ERR_NO_PHARM_FOUND, System.Windows.Forms.MessageBoxIcon.Stop);
                return false;
            }

            if (this._model.PharmacyMstrRecord == null)
            {
                this._view.ShowMessageToUser(ERR_NO_SYSTEM_PHARM_IN_MODEL, ERR_NO_PHARM_FOUND, System.Windows.Forms.MessageBoxIcon.Stop);
                return false;
            }

            int iUserId;
            // If the user id is not numeric, TryParse leaves iUserId at 0, and that value is used
            // for the unhide and map writes.
            int.TryParse(_UserId, out iUserId);
            // Guid.Parse throws if PharmacyID is not GUID text. This happens outside the try
            // block, so such an exception leaves the method rather than being shown to the user.
            var g = Guid.Parse((this._model.PharmacyMstrRecord.PharmacyID));
            bool bAproveChanges = true;

            // An unenroll date equal to now counts as expired, the same boundary
            // GetAllErxPharmacies uses.
            if (pdErxPharmacy.UnEnrollDate <= DateTime.Now)
            {
                this._view.ShowMessageToUser(ERR_EXPIRED_ERX_PHARM, ERR_EXP_PHARM_FOUND, System.Windows.Forms.MessageBoxIcon.Stop);
                return false;
            }
            // Mapping a hidden record needs the delete permission and the user's consent to unhide
            // it first. Refusing either returns false with nothing written.
            if (this._model.PharmacyMstrRecord.DeleteInd.Equals('Y')) //if the pharmacy that is being mapped is in a deleted state
            {
                if (!_bAllowPharmacyDelete)
                {
                    this._view.ShowMessageToUser(ERR_HIDDEN_PHARM_FOUND_NO_PERMISSIONS, ERR_HIDDEN_PHARM_FOUND, System.Windows.Forms.MessageBoxIcon.Stop);
                    return false;
                }
                else
                {

                    if (!this._view.PromptUserToUnhidePharmacy(this._model.PharmacyMstrRecord))
                    {
                        return false;
                    }
                    else
                    {

                        this._pharmacyDataDbHelper.UnhidePharmacy(this._model.PharmacyMstrRecord, iUserId);

                        //Reload the Pharmacy Mstr Record now since it's been updated.
                        this._model.PharmacyMstrRecord = null;
                        // Clearing the cache forces GetPharmacyMstrRecord to query again, so later
                        // steps see the updated record.
                        GetPharmacyMstrRecord();
                    }
                }
            }

            // Check if the Erx Pharmacy to be mapped is already mapped to another Pharmacy Mstr Entry
            // If the Erx Pharmacy is already mapped remap the Erx Pharmacy to the new Mstr Entry and and remove the mapping from the Previous Mstr Entry.
            var pdMappedSystemPharmacy = this._pharmacyDataDbHelper.GetMappedSystemPharmacyFromErxPharmacy(pdErxPharmacy);
            // When the user approves, the old mapping is removed here by NCPDPID, before the new
            // one is added below. A declined prompt stops processing with no change.
            if (pdMappedSystemPharmacy != null) //if the pharmacy was already mapped to a different system pharmacy entity
            {

                bAproveChanges = this._view.PromptForPharmacyRemap(pdErxPharmacy, pdMappedSystemPharmacy,
                                                                   this._model.PharmacyMstrRecord);
                if (bAproveChanges) //if the user said to change the mapping
                {
                    this._pharmacyDataDbHelper.RemovePharmacyMap(pdErxPharmacy.NCPDPID);
                }
            }

            if (!bAproveChanges)
            {
                //just stop our processing if the user goes cancels
                return false;
            }

            // Map this ERX Pharmacy to this Mstr Entry
            try
            {
                // g is the id parsed before any unhide reload. After the write,
                // GetErxPharmacyRecord refreshes the cached mapped record so UnmapPharmacy can act
                // on it.
                this._pharmacyDataDbHelper.AddPharmacyMap(pdErxPharmacy, g, iUserId);
                this.GetErxPharmacyRecord();
            }
            catch (Exception ex)
            {
                this._view.ShowMessageToUser(string.Format("Unexpected error mapping the pharmacy: {0}", ex.Message), "Error Mapping Pharmacy", System.Windows.Forms.MessageBoxIcon.Stop);
                return false;
            }
            return true;

        }

        protected virtual IPharmacyDataDbHelper GetPharmacyDbHelper()
        {
            // Returns the helper's shared Instance rather than a new object. It is virtual so a
            // subclass can supply another helper.
            return PharmacyDataDbHelper.Instance;
        }
    }
}
