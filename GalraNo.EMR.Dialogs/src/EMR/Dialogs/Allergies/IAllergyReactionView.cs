/*
 * Allergy reaction view contract: a write-only reaction model plus two message calls returning
 * bool, both defaulting to an empty caption and the error icon.
 */
using System.Windows.Forms;
namespace GalraNo.EMR.Dialogs.Allergies
{
    public interface IAllergyReactionView
    {
        AllergyReactionModel ReactionsData { set; }      
        bool AskMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error);
        bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error);
    }
}
