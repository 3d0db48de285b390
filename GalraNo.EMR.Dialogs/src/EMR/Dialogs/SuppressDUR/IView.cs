/*
 * Minimal view contract for the suppression screens: show a message and return a bool.
 */
namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public interface IView
    {
        bool ShowMessageToUser(string sMessage);
    }
}
