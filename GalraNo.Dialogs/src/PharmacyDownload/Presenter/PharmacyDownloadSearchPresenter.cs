/*
 * Keeps the list of zip code and radius pairs used for pharmacy download searches. The list is
 * loaded from the database when the presenter is built. Each add or remove is written to the
 * database before the in-memory list changes, and saves and deletes pass the user id given at
 * construction. Validation and failure messages go to the view, and the add path can suppress them
 * for silent callers. The database and code-table helpers come from virtual factory methods, so a
 * subclass can supply other helpers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.DataAccess;
using GalraNo.Dialogs.PharmacyDownload.Model;
using GalraNo.Dialogs.PharmacyDownload.View;

namespace GalraNo.Dialogs.PharmacyDownload.Presenter
{
    public class PharmacyDownloadSearchPresenter
    {
        public const string ERROR_ZIP_SIZE = @"The Zip Code must be five characters long.";
        public const string ERROR_INCORRECT_ZIP = @"Incorrect Zip Code";
        public const string ERROR_ZIP_ALREADY_EXISTS = @"This Zip Code already exists in the list.";
        public const string ERROR_DUPLICATE_ZIP = @"Duplicate Zip Code";
        public const string ERROR_MAINTAINING_LIST = @"Error Maintaining List";

        #region Private members

        private readonly IPharmacySearchView _view;
        protected readonly IZipRadiusDbHelper _dbZipRadiusHelper;
        protected readonly PharmacyDownloadSearchModel _model;
        private readonly ICodeTablesDbHelper _codeTablesHelper; private readonly int _iUserId;
        #endregion

        #region Constructor

        public PharmacyDownloadSearchPresenter(IPharmacySearchView view, int iUserId)
        {
            this._view = view;
            this._dbZipRadiusHelper = GetZipRadiusHelper();
            this._codeTablesHelper = GetCodeTablesHelper();
            this._model = new PharmacyDownloadSearchModel();
            this._iUserId = iUserId;

            // Loading runs last so the helpers and model already exist. A failed load is reported
            // to the view and leaves the model's list as the model's constructor set it.
            LoadZipRadiusPairs();
        }
        #endregion




        /// <summary>
        ///     Returns a dictionary of state abbreviations and states from the code tables
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, string> GetStates()
        {
            // The "state" key selects which code table the helper reads, and its dictionary is
            // returned unchanged.
            return this._codeTablesHelper.GetCodeTables("state");
        }

        /// <summary>
        /// Duplicates are judged by zip code alone, so a zip already in the list is refused
        /// whatever its radius. Returns true only when the pair was both saved and added.
        /// bSilentMode suppresses every message but not the false result.
        /// </summary>
        public bool AddZipRadiusPair(string sZip, decimal dRadius, bool bSilentMode = false)
        {
            bool bIsDupe = false;
            try
            {
                if (this._model.ZipCodeRadiusPairs.Any(p => p.ZipCode.Equals(sZip)))
                    bIsDupe = true;

                // The length test runs before the duplicate test, so a wrong-length zip gets the
                // size message even when it is also a duplicate. A null zip throws here and is
                // reported through the catch block.
                if (sZip.Length != 5)
                {
                    if (!bSilentMode)
                    {
                        this._view.ShowMessageToUser(ERROR_ZIP_SIZE, ERROR_INCORRECT_ZIP, System.Windows.Forms.MessageBoxIcon.Stop);
                    }
                    return false; //user feedback handled by the view
                }

                if (bIsDupe)
                {
                    if (!bSilentMode)
                    {
                        this._view.ShowMessageToUser(ERROR_ZIP_ALREADY_EXISTS, ERROR_DUPLICATE_ZIP, System.Windows.Forms.MessageBoxIcon.Stop);
                    }
                    return false;
                }

                // Convert.ToInt32 rounds the decimal radius to a whole number, sending halves to
                // the even neighbour: 2.5 becomes 2 and 3.5 becomes 4.
                var p = new ZipCodeRadiusPair(sZip, System.Convert.ToInt32(dRadius));

                // IsDirty must be set first because SaveZipRadiusPair writes only when it is true.
                // The database write comes before the list add, so if it throws, the pair is not
                // added and false is returned.
                this._model.IsDirty = true;
                SaveZipRadiusPair(p);
                this._model.ZipCodeRadiusPairs.Add(p);
                return true;
            }
            catch (Exception ex)
            {
                if (!bSilentMode)
                {
                    this._view.ShowMessageToUser(string.Format("Could not add Zip Code/Radius Pair: {0}", ex.Message), ERROR_MAINTAINING_LIST, System.Windows.Forms.MessageBoxIcon.Stop);
                }
                return false;
            }
        }

        public void RemoveZipRadiusPair(string sZip, decimal dRadius)
        {
            try
            {
                // Walks backwards so RemoveAt does not shift items not yet visited. Every pair
                // matching both the zip and the rounded radius is removed, not just the first. If
                // a delete throws partway, pairs already removed stay removed.
                for (int i = this._model.ZipCodeRadiusPairs.Count - 1; i >= 0; i--)
                {
                    var p = this._model.ZipCodeRadiusPairs[i];

                    if ((p.ZipCode.Equals(sZip) && (p.Radius.Equals(System.Convert.ToInt32(dRadius))))) //if the items to insert match the row's zip and radius
                    {
                        this._model.IsDirty = true;
                        DeleteZipRadiusPair(p);
                        this._model.ZipCodeRadiusPairs.RemoveAt(i);
                    }
                }

            }
            catch (Exception ex)
            {
                this._view.ShowMessageToUser(string.Format("Could not remove Zip Code/Radius Pair: {0}", ex.Message), ERROR_MAINTAINING_LIST, System.Windows.Forms.MessageBoxIcon.Stop);
            }
        }


        public IEnumerable<ZipCodeRadiusPair> GetZipRadiusPairs()
        {
            return this._model.ZipCodeRadiusPairs;
        }

        /// <summary>
        /// Writes only while the model is dirty. Both callers set the flag just before calling.
        /// </summary>
        private void SaveZipRadiusPair(ZipCodeRadiusPair pair)
        {
            if (this._model.IsDirty)
            {
                this._dbZipRadiusHelper.SaveZipRadiusPair(pair, _iUserId);
            }
        }

        private void DeleteZipRadiusPair(ZipCodeRadiusPair pair)
        {
            if (this._model.IsDirty)
            {
                this._dbZipRadiusHelper.DeleteZipRadiusPair(pair, _iUserId);
            }
        }

        private void LoadZipRadiusPairs()
        {
            try
            {
                this._model.ZipCodeRadiusPairs = this._dbZipRadiusHelper.GetZipRadiusPairs();
            }
            catch (Exception ex)
            {
                this._view.ShowMessageToUser(string.Format("Error when processing ZipCode/Radius Pairs: {0}", ex.Message), "Download Search Error", System.Windows.Forms.MessageBoxIcon.Stop);
            }
        }

        /// <summary>
        /// Called from the constructor, before _model is created.
        /// </summary>
        protected virtual IZipRadiusDbHelper GetZipRadiusHelper()
        {
            return new ZipRadiusDbHelper();
        }

        protected virtual ICodeTablesDbHelper GetCodeTablesHelper()
        {
            return new CodeTablesDbHelper();
        }
    }
}
