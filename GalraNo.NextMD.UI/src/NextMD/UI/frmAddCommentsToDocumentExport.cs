using System;
using System.Windows.Forms;
using GalraNo.NextMD.Practice;

namespace GalraNo.NextMD.UI
{
    /// <summary>Asks for the comments sent with a document to the patient's portal chart; CancelFlag where the user cancelled.</summary>
    internal class frmAddCommentsToDocumentExport : FormBase
    {
        private readonly Label m_lblPatient = new Label();
        private readonly TextBox m_txtComments = new TextBox();
        private readonly Button m_btnOK = new Button();
        private readonly Button m_btnCancel = new Button();

        public frmAddCommentsToDocumentExport()
        {
            Text = "Add Comments";
            Name = "frmAddCommentsToDocumentExport";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(400, 220);
            m_lblPatient.SetBounds(8, 8, 384, 20);
            m_txtComments.Multiline = true;
            m_txtComments.ScrollBars = ScrollBars.Vertical;
            m_txtComments.SetBounds(8, 32, 384, 146);
            m_txtComments.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            m_btnOK.Text = "OK";
            m_btnOK.DialogResult = DialogResult.OK;
            m_btnOK.SetBounds(236, 187, 75, 25);
            m_btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(317, 187, 75, 25);
            m_btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            Controls.AddRange(new Control[] { m_lblPatient, m_txtComments, m_btnOK, m_btnCancel });
            AcceptButton = m_btnOK;
            CancelButton = m_btnCancel;
        }

        /// <summary>The patient the document is sent to.</summary>
        public NextMDPatient Patient { get; set; }

        public string Comments
        {
            get { return m_txtComments.Text; }
        }

        public bool CancelFlag
        {
            get { return DialogResult != DialogResult.OK; }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (Patient != null)
                m_lblPatient.Text = Patient.BuildNameString();
        }
    }
}
