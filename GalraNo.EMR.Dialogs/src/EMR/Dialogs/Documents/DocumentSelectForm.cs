/*
 * Configures the base document file dialog for choosing a document, passing the select-document
 * type to the base and setting its prompt and title.
 */
using System.Windows.Forms;
using GalraNo.EMR.Dialogs.Documents;

namespace GalraNo.EMR.Dialogs.Documents
{
    public class DocumentSelectForm : DocumentFileDialog
    {
        public DocumentSelectForm()
            : base(DIALOG_TYPE.DT_SELECT_DOCUMENT)
        {
            Message = "  Select a GalraNo Builder document.";
            this.Text = "Select a Document";
        }
    }
}
