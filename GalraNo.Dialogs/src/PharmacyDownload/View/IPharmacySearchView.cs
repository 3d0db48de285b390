namespace GalraNo.Dialogs.PharmacyDownload.View
{
    /// <summary>
    /// The user id is passed in at initialization because the initial search runs then.
    /// </summary>
    public interface IPharmacySearchView : IView
    {
        /// <summary>
        /// Initializes the view, performs an initial search
        /// </summary>
        void Initialize(int iUserId);
    }
}
