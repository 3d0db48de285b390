using System.Windows.Forms;

namespace GalraNo.Hie.Discrete.UI.Controls
{
    /// <summary>The small dialog in which the user writes notes on an item being reconciled.</summary>
    public class UserNotesDialog : Form
    {
        private readonly TextBox txtNotes;

        public UserNotesDialog()
        {
            Text = "Notes";
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            StartPosition = FormStartPosition.Manual;
            Width = 320;
            Height = 200;
            txtNotes = new TextBox { Name = "txtNotes", Dock = DockStyle.Fill, Multiline = true, ScrollBars = ScrollBars.Vertical };
            var btnOk = new Button { Name = "btnOk", Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 32 };
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOk);
            Controls.Add(txtNotes);
            Controls.Add(buttons);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
        }

        public string Notes
        {
            get { return txtNotes.Text; }
            set { txtNotes.Text = value; }
        }
    }
}
