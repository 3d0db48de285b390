namespace GalraNo.Dialogs.PharmacyDownload.View
{
    using System.Windows.Forms;

    /// <summary>
    /// Base contract shared by the pharmacy download, mapper, search and editor views, so any of
    /// them can report messages the same way.
    /// </summary>
    public interface IView
    {
        /// <summary>
        /// Shows the message to the user, returns the View's dialog result of
        /// whatever the user selects, presuming "OK" or equivalent.
        /// </summary>
        /// <param name="sMessage">The message to display</param>
        /// <param name="sCaption">Title of the dialog</param>
        /// <param name="Image">A value from the MessageBoxIcon enum, unless this
        /// is Question, in which case it will default to "Information"</param>
        /// <returns>A bool indicating the user's choice, depending on the button
        /// that's pressed.  Presumes that there is just a single "OK" button
        /// available, so generally returns "true" unless there's some error.</returns>
        bool ShowMessageToUser(string sMessage, string sCaption = "",
                MessageBoxIcon Image = MessageBoxIcon.Hand);
    }
}
