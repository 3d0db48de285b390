/*
 * Contracts for the medication-defaults editor. The application controller initializes from a tree
 * node and drives save, delete, cancel, add and dirty handling. The presenter extends
 * IEditorPresenter with its view and model.
 */
using GalraNo.EMR.Dialogs.Medications.View;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    public interface IMedMaintAppController
    {
        bool IsDirty { get; }
        AccessRights AccessRights { get; }
        IMedMaintMedDefaultsView MedDataView { get; }

        void Initialize(TreeNodeData tnd);
        /// <summary>
        /// Leaving out the argument passes false for bReloadSelectedItem.
        /// </summary>
        void RefreshEditorGui(bool bReloadSelectedItem = false);
        void Save();
        void Delete();
        void Cancel();
        void AddNewItems();

        void ProcessIsDirty();
    }

    public interface IMedMaint_MedDefaultsPresenter : IEditorPresenter
    {
        IMedMaintMedDefaultsView View { get; }
        IMedMaint_EditMedDefaultModel Model { get; }
    }
}
