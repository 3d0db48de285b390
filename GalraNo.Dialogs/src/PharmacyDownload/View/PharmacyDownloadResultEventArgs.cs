/*
 * Event data carrying a sequence of DownloadPharmacy results; the constructor stores the given
 * reference as is, without checks, so handlers see whatever the sender passed, null included.
 */
#region

using System;
using System.Collections.Generic;
using GalraNo.Dialogs.PharmacyDownload.Data;

#endregion

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    public class PharmacyDownloadResultEventArgs : EventArgs
    {
        #region Properties

        public IEnumerable<DownloadPharmacy> DownloadPharmacies { get; private set; }

        #endregion

        public PharmacyDownloadResultEventArgs(IEnumerable<DownloadPharmacy> lst)
        {
            DownloadPharmacies = lst;
        }
    }
}
