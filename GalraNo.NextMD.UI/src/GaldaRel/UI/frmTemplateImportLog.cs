using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>Shows the log of a template import; the title tells whether the form was rejected.</summary>
    internal class frmTemplateImportLog : Form
    {
        private readonly TextBox m_txtLog = new TextBox();
        private readonly Button m_btnClose = new Button();

        public frmTemplateImportLog(string log, bool formRejected)
        {
            Text = formRejected ? "Template Import Log - Form Rejected" : "Template Import Log";
            Name = "frmTemplateImportLog";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(480, 320);
            m_txtLog.Multiline = true;
            m_txtLog.ReadOnly = true;
            m_txtLog.ScrollBars = ScrollBars.Both;
            m_txtLog.Text = log;
            m_txtLog.SetBounds(8, 8, 464, 270);
            m_txtLog.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            m_btnClose.Text = "Close";
            m_btnClose.DialogResult = DialogResult.OK;
            m_btnClose.SetBounds(397, 287, 75, 25);
            m_btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            Controls.AddRange(new Control[] { m_txtLog, m_btnClose });
            AcceptButton = CancelButton = m_btnClose;
        }
    }
}
