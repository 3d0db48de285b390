using System.Windows.Forms;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// A diagnosis search dialog as its callers open it: modally.
    /// </summary>
    public interface IDiagnosisSearchForm
    {
        DialogResult ShowDialog();
    }

    /// <summary>
    /// Where a diagnosis search looks: every code, one category, one favourite group, the
    /// patient's diagnoses, the patient's chronic diagnoses, or the legacy-code mapping.
    /// </summary>
    public enum IcdSearchMode
    {
        All_Diagnoses,
        Category,
        Favorite,
        Patient_Diagnoses,
        Chronic_Diagnoses,
        Icd_Mapping
    }
}
