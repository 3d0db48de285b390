using System;
using System.Windows.Forms;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// A patient's request to enroll in the portal: who asked and to whom it is assigned. Given only its id
    /// (EnrollmentRequestId), the request is read on load. ReadOnlyMode where another station has it open.
    /// </summary>
    internal class frmEnrollmentRequest : FormBase
    {
        private readonly Label m_lblPerson = new Label();
        private readonly Button m_btnClose = new Button();

        public frmEnrollmentRequest()
        {
            Text = "Enrollment Request";
            Name = "frmEnrollmentRequest";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(360, 120);
            m_lblPerson.SetBounds(8, 8, 344, 60);
            m_btnClose.Text = "Close";
            m_btnClose.DialogResult = DialogResult.OK;
            m_btnClose.SetBounds(277, 87, 75, 25);
            Controls.AddRange(new Control[] { m_lblPerson, m_btnClose });
            AcceptButton = CancelButton = m_btnClose;
        }

        public string EnrollmentRequestId { get; set; }

        public IEnrollmentRequest Request { get; set; }

        public bool ReadOnlyMode { get; set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (DesignMode)
                return;
            if (Request == null && !string.IsNullOrEmpty(EnrollmentRequestId))
                Request = new EnrollmentRequestManager(Session).FetchRequestItem(EnrollmentRequestId);
            if (Request != null)
                m_lblPerson.Text = Request.PersonName;
        }
    }
}
