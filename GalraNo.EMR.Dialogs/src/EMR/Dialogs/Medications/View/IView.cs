/*
 * Base view contract whose message call defaults to an empty caption and the Hand icon.
 */
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public interface IView
    {
        bool ShowMessageToUser(string sMessage, string sCaption = "",
             MessageBoxIcon Image=MessageBoxIcon.Hand);
    }  
}
