/*
 * Message calls shared by several interfaces here: a notice, a yes/no prompt answered with a bool,
 * and a list of validation errors.
 */
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel
{
    public interface IPresenterMessage
    {
        void ShowMessage(string msg);
        bool ShowYesNoMessage(string msg);
        void showErrorMessages(ValidationErrorsCollection errors);
    }
}
