using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>
    /// Patients' medications to send to the portal: those whose export audit row is pending (at most
    /// maxRecords; the deleted ones alone where asked), or those changed since a time.
    /// </summary>
    [Serializable]
    public partial class PatientMedicationCollection : NGWebArrayList<PatientMedication>, IDisposable
    {
        private const string PendingSql = "SELECT m.* FROM portal_patient_medication m WHERE m.delete_ind = @delete_ind AND EXISTS (SELECT 1 FROM export_audit a " +
            "WHERE a.uniq_id = m.row_id AND a.item_type = @item_type AND a.export_status = @pending) ORDER BY m.modify_timestamp";

        public PatientMedicationCollection(ClientDatabaseConnection cdb, int maxRecords)
            : this(cdb, maxRecords, false)
        { }

        public PatientMedicationCollection(ClientDatabaseConnection cdb, int maxRecords, bool deleted)
            : base(cdb, PendingSql, new SmartParam("@delete_ind", deleted ? "Y" : "N"), new SmartParam("@item_type", ExportAuditData.MedsItemType),
                new SmartParam("@pending", (int)ExportAudit.ExportStatus.Pending))
        {
            if (maxRecords > 0 && Count > maxRecords)
                RemoveRange(maxRecords, Count - maxRecords);
        }

        public PatientMedicationCollection(ClientDatabaseConnection cdb, DateTime changedSince)
            : base(cdb, "SELECT * FROM portal_patient_medication WHERE delete_ind = 'N' AND modify_timestamp > @changed_since ORDER BY modify_timestamp",
                new SmartParam("@changed_since", changedSince))
        { }

        /// <summary>The collection holds nothing to release.</summary>
        public void Dispose()
        { }
    }
}
