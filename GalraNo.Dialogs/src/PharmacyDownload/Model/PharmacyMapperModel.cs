/*
 * Pairs a pharmacy master record with the eRx pharmacy record mapped to it.
 */
using GalraNo.EMR.Data.Medication;

namespace GalraNo.Dialogs.PharmacyDownload.Model
{
    public class PharmacyMapperModel
    {
        public PharmacyData PharmacyMstrRecord { get; set; }
        public PharmacyData MappedErxPharmacyRecord { get; set; }
    }
}
