using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Asks for the category and name a default response is saved under: the categories given are offered
    /// (a new one may be typed where allowed), the previous category chosen first.
    /// </summary>
    internal class frmSaveAsCategory : Form
    {
        private readonly Label m_lblCategory = new Label();
        private readonly ComboBox m_cboCategory = new ComboBox();
        private readonly Label m_lblName = new Label();
        private readonly TextBox m_txtName = new TextBox();
        private readonly Button m_btnOK = new Button();
        private readonly Button m_btnCancel = new Button();

        public frmSaveAsCategory(string[] categories, Icon icon, string previousCategory, bool allowNewCategory)
        {
            Text = "Save As";
            Icon = icon;
            Name = "frmSaveAsCategory";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(320, 116);
            m_lblCategory.Text = "Category:";
            m_lblCategory.SetBounds(8, 12, 60, 20);
            m_cboCategory.SetBounds(72, 10, 240, 21);
            m_cboCategory.DropDownStyle = allowNewCategory ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            if (categories != null)
                m_cboCategory.Items.AddRange(categories);
            m_cboCategory.Text = previousCategory ?? string.Empty;
            m_lblName.Text = "Name:";
            m_lblName.SetBounds(8, 44, 60, 20);
            m_txtName.SetBounds(72, 42, 240, 20);
            m_btnOK.Text = "OK";
            m_btnOK.DialogResult = DialogResult.OK;
            m_btnOK.SetBounds(156, 82, 75, 25);
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(237, 82, 75, 25);
            Controls.AddRange(new Control[] { m_lblCategory, m_cboCategory, m_lblName, m_txtName, m_btnOK, m_btnCancel });
            AcceptButton = m_btnOK;
            CancelButton = m_btnCancel;
        }

        public string SelectedCategory
        {
            get { return m_cboCategory.Text; }
        }

        public string SelectedName
        {
            get { return m_txtName.Text; }
        }

        public bool CancelFlag
        {
            get { return DialogResult != DialogResult.OK; }
        }
    }
}
