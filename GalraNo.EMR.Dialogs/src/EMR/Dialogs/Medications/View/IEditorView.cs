/*
 * Base editor view: a new-record flag, pushing edits into the model, enabling controls, and
 * reflecting the dirty state.
 */
using GalraNo.EMR.Dialogs.Medications.Presenter;
using GalraNo.Controls.Grids;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public interface IEditorView : IView
    {
        bool IsNewRecord { get; }

        void SaveModelData();
        void EnableEditorControls(bool bEnable);
        void ProcessDirtyFlag(bool bIsDirty);
    }
}
