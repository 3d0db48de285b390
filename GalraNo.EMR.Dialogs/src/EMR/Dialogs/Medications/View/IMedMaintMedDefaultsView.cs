/*
 * Views for the medication-defaults editor. The description pane shows model data and raises a
 * hierarchy-selection event. The main editor view takes a description view and a specialized
 * editor, adds itself to a panel, and can be turned off with a reason.
 */
using System;
using System.Windows.Forms;
using GalraNo.EMR.Dialogs.Medications.Model;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public interface IMedMaintMedDefaultsDescriptionView: IView
    {
        void UpdateData(IMedMaint_EditMedDefaultModel model, bool bIsDirty);
        event EventHandler<MedDefaultDescriptionEventArgs> HeirarchyItemSelected;
    }

    public interface IMedMaintMedDefaultsView : IEditorView
    {
        IMedMaint_EditMedDefaultModel ModelData { set; }

        void AddEditorToPanel( Control panel );
        void SetDescriptionView(IMedMaintMedDefaultsDescriptionView view);
        void SetSpecializedEditorView(IEditorView view);
        void TurnOffEditor(string sReason);
    }
}
