/*
 * Common presenter contract for medication editors. Validate reports its failure text through an
 * out parameter.
 */
using GalraNo.EMR.Dialogs.Medications.View;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    public interface IEditorPresenter
    {
        IEditorView EditorView { get; }
        bool IsDirty { get; }
        void Initialize();
        void Save();
        void Add();
        void Delete();
        void Cancel();
        bool Validate(out string sOutMessage);
    }
}
