using System.Windows.Forms;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.UI
{
    // The presenter's captions and its error window, which the form's other files do not set.
    internal partial class frmCustomNotificationTemplate
    {
        public string LabelTemplateName { set { label2.Text = value; } }
        public string ButtonAddTemplate { set { m_btnNew.Text = value; } }
        public string ButtonDeleteTemplate { set { m_btnDelete.Text = value; } }
        public string ButtonSaveForm { set { m_btnSave.Text = value; } }

        /// <summary>The errors are shown in a window that does not block the form.</summary>
        public void showErrorMessages(ValidationErrorsCollection errors)
        {
            frmValidationErrors errorsWindow = new frmValidationErrors();
            errorsWindow.Errors = errors;
            errorsWindow.Show();
        }
    }
}
