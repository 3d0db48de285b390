using System.Windows.Forms;
using GalraNo.GaldaRel.Documents;

namespace GalraNo.NextMD.UI
{
    /// <summary>The reads of a patient's document on the portal: when and by whom, oldest first.</summary>
    internal class frmDocumentHistory : FormBase
    {
        private readonly ListView m_lvActions = new ListView();
        private readonly Button m_btnClose = new Button();

        public frmDocumentHistory()
        {
            Text = "Document History";
            Name = "frmDocumentHistory";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(420, 260);
            m_lvActions.View = View.Details;
            m_lvActions.FullRowSelect = true;
            m_lvActions.Columns.Add("Read", 140);
            m_lvActions.Columns.Add("Read By", 260);
            m_lvActions.SetBounds(8, 8, 404, 212);
            m_lvActions.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            m_btnClose.Text = "Close";
            m_btnClose.DialogResult = DialogResult.OK;
            m_btnClose.SetBounds(337, 227, 75, 25);
            m_btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            Controls.AddRange(new Control[] { m_lvActions, m_btnClose });
            AcceptButton = CancelButton = m_btnClose;
        }

        /// <summary>The reads shown.</summary>
        public GaldaRelDocumentActionCollection SetDocActions
        {
            set
            {
                m_lvActions.Items.Clear();
                foreach (GaldaRelDocumentAction action in value)
                    m_lvActions.Items.Add(new ListViewItem(new[] { action.ReadWhen.ToString("g"), action.ReadbyName ?? action.ReadbyId }));
            }
        }
    }
}
