using System;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
    /// <summary>Picks the kind of message whose routing lists are edited; SelectedCategory is the kind picked.</summary>
    internal class frmSelectCategory : FormBase
    {
        private readonly ListBox m_lstCategories = new ListBox();
        private readonly Button m_btnOK = new Button();
        private readonly Button m_btnCancel = new Button();

        public frmSelectCategory()
        {
            Text = "Select Category";
            Name = "frmSelectCategory";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(280, 240);
            m_lstCategories.SetBounds(8, 8, 264, 188);
            foreach (MessageCategories category in Enum.GetValues(typeof(MessageCategories)))
            {
                if (category != MessageCategories.None && !m_lstCategories.Items.Contains(category))
                    m_lstCategories.Items.Add(category);
            }
            m_lstCategories.SelectedIndexChanged += (s, e) => m_btnOK.Enabled = m_lstCategories.SelectedItem != null;
            m_btnOK.Text = "OK";
            m_btnOK.Enabled = false;
            m_btnOK.DialogResult = DialogResult.OK;
            m_btnOK.SetBounds(116, 206, 75, 25);
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(197, 206, 75, 25);
            Controls.AddRange(new Control[] { m_lstCategories, m_btnOK, m_btnCancel });
            AcceptButton = m_btnOK;
            CancelButton = m_btnCancel;
        }

        public MessageCategories SelectedCategory
        {
            get { return m_lstCategories.SelectedItem == null ? MessageCategories.None : (MessageCategories)m_lstCategories.SelectedItem; }
        }
    }
}
