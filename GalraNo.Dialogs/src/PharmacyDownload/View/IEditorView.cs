namespace GalraNo.Dialogs.PharmacyDownload.View
{
    /// <summary>
    /// Adds editor-region behaviour for views that create or edit a record. Message display still
    /// comes from IView.
    /// </summary>
    public interface IEditorView : IView
    {
        /// <summary>
        /// Returns a bool indicating whether the view is in NewRecord mode or not.
        /// </summary>
        bool IsNewRecord
        {
            // Read-only here, so the view decides the mode and callers only query it.
            get;
        }

        /// <summary>
        /// Stores any unsaved model data ( not yet stored, but provided by
        /// the view)
        /// </summary>
        void SaveModelData();

        /// <summary>
        /// Enables or disables the controls that are in the editor region
        /// </summary>
        void EnableEditorControls(bool bEnable);

        /// <summary>
        /// Processes the dirty flag, updating the appropriate view controls
        /// to convey the status to the user.  Likely would just be a SearchArea
        /// enabled indicator (perhaps with the create link being enabled or
        /// not, accordingly)
        /// </summary>
        void ProcessDirtyFlag(bool bIsDirty);
    }
}
