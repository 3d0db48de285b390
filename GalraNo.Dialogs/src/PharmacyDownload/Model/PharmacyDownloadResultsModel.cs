/*
 * Holds three lists of PharmacyData from a pharmacy download. The lists are sorted into existing
 * Surescripts entries, unmapped master entries and mapped master entries.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.Dialogs.PharmacyDownload.Model
{
    public class PharmacyDownloadResultsModel
    {
        public List<PharmacyData> ExistingSurescriptsPharmacies { get; set; }
        public List<PharmacyData> UnmappedPharmacyMstrPharmacies { get; set; }
        public List<PharmacyData> MappedPharmacyMstrPharmacies { get; set; }

        /// <summary>
        /// Lists are created up front, so callers can add to them without a null check.
        /// </summary>
        public PharmacyDownloadResultsModel()
        {
            ExistingSurescriptsPharmacies = new List<PharmacyData>();
            UnmappedPharmacyMstrPharmacies = new List<PharmacyData>();
            MappedPharmacyMstrPharmacies = new List<PharmacyData>();
        }

        /// <summary>
        /// Empties each list in place rather than replacing it, so references held elsewhere see
        /// the empty lists.
        /// </summary>
        public void ClearLists()
        {
            ExistingSurescriptsPharmacies.Clear();
            UnmappedPharmacyMstrPharmacies.Clear();
            MappedPharmacyMstrPharmacies.Clear();
        }
    }
}
