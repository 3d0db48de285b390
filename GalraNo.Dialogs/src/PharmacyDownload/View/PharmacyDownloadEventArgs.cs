/*
 * Carries the DownloadPharmacySearchParams built from the search form's fields to SearchClick
 * handlers; the reference is set once in the constructor and is read-only afterwards.
 */
#region

using System;
using GalraNo.EMR.Data.Common;

#endregion

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    public class PharmacyDownloadEventArgs : EventArgs
    {
        #region Properties

        public DownloadPharmacySearchParams SearchParameters { get; private set; }

        #endregion

        public PharmacyDownloadEventArgs(DownloadPharmacySearchParams parms)
        {
            SearchParameters = parms;
        }
    }
}
