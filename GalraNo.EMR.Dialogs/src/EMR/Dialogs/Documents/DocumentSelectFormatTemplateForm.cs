/*
 * Configures the base document file dialog for choosing a format template, passing the
 * template-select type to the base and setting only the prompt.
 */
using System.Windows.Forms;
using GalraNo.EMR.Dialogs.Documents;

namespace GalraNo.EMR.Dialogs.Documents
{
    public class DocumentSelectFormatTemplateForm : DocumentFileDialog
    {
        public DocumentSelectFormatTemplateForm()
            : base(DIALOG_TYPE.DT_TEMPLATE_SELECT)
        {
            Message = "  Select a GalraNo Builder Format Document.";
        }
    }
}
