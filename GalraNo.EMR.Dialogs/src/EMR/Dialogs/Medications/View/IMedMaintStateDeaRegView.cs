/*
 * Editor view for state DEA registrations, whose model is set-only.
 */
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public interface IMedMaintStateDeaRegView : IEditorView
    {
        IMedMaint_StateDeaRegsModel ModelData { set; }
    }
}
