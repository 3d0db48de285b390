using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>Asks for the name of a new item: ReturnedValue is the text entered, CancelFlag whether the user cancelled.</summary>
    internal class frmCreateNewItem : Form
    {
        private readonly Label m_lblPrompt = new Label();
        private readonly TextBox m_txtValue = new TextBox();
        private readonly Button m_btnOK = new Button();
        private readonly Button m_btnCancel = new Button();

        public frmCreateNewItem(string title, string prompt, Icon icon)
        {
            Text = title;
            Icon = icon;
            Name = "frmCreateNewItem";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(320, 90);
            m_lblPrompt.Text = prompt;
            m_lblPrompt.SetBounds(8, 12, 60, 20);
            m_txtValue.SetBounds(72, 10, 240, 20);
            m_btnOK.Text = "OK";
            m_btnOK.DialogResult = DialogResult.OK;
            m_btnOK.SetBounds(156, 56, 75, 25);
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(237, 56, 75, 25);
            Controls.AddRange(new Control[] { m_lblPrompt, m_txtValue, m_btnOK, m_btnCancel });
            AcceptButton = m_btnOK;
            CancelButton = m_btnCancel;
        }

        public string ReturnedValue
        {
            get { return m_txtValue.Text; }
        }

        public bool CancelFlag
        {
            get { return DialogResult != DialogResult.OK; }
        }
    }
}
