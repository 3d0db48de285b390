/*
 * Model for editing one medication default. It adds to IMedicationDefaults a dirty flag, display
 * names, an ETC entry and read-only type, id and hideable fields.
 */
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public interface IMedMaint_EditMedDefaultModel : IMedicationDefaults
    {
        bool IsModified { get; set; }
        string MedicationName { get; set; }
        string MedConceptName { get; set; }
        IMedicationETCData ETC { get; set; }
        MedicationDefaultTypeEnum MedDefaultType { get; }
        int Id { get; }
        bool IsHideable { get; }
    }
}
