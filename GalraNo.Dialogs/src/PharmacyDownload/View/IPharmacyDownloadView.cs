namespace GalraNo.Dialogs.PharmacyDownload.View
{
    using GalraNo.Dialogs.PharmacyDownload.Data;
    /// <summary>
    /// The bool result lets the caller skip mapping when the user declines to unhide the pharmacy.
    /// </summary>
    public interface IPharmacyDownloadView : IView
    {
        /// <summary>
        /// Closes the form
        /// </summary>
        void CloseForm();

        /// <summary>
        /// Prompts the user to unhide and map a pharmacy
        /// </summary>
        bool PromptUserToUnhideAndMapPharmacy(DownloadPharmacy pharm);
    }
}
