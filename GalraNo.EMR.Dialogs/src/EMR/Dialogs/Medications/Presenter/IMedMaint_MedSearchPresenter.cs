/*
 * Presenter operations for medication search: reloading tree data, loading a selected or active
 * node, and refreshing the editor.
 */
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.View;
namespace GalraNo.EMR.Dialogs.Medications.Presenter

{
    public interface IMedMaint_MedSearchPresenter
    {
        void ReloadTreeNodeData();
        void LoadSelectedTreeItem(TreeNodeData tnd);
        void LoadActiveTreeNode();
        void RefreshEditorView();
    }
}
