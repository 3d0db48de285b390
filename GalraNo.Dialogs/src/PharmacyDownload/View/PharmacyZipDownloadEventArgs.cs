#region

using System;
using System.Collections.Generic;
using GalraNo.DataAccess;

#endregion

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    /// <summary>
    /// Carries the zip/radius pairs for a search to SearchClick listeners.
    /// </summary>
    public class PharmacyZipDownloadEventArgs : EventArgs
    {
        #region Properties

        public IEnumerable<ZipCodeRadiusPair> ZipRadiusPairs { get; private set; }

        #endregion

        public PharmacyZipDownloadEventArgs(IEnumerable<ZipCodeRadiusPair> lst)
        {
            ZipRadiusPairs = lst;
        }
    }
}
