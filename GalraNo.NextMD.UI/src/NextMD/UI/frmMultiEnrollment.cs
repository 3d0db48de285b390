using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Guardian;

namespace GalraNo.NextMD.UI
{
    /// <summary>A person's portal enrollment with a practice, shown in the enrollment control; OK closes it.</summary>
    internal class frmMultiEnrollment : FormBase
    {
        private readonly ocxNextMDEnrollment m_ocxEnrollment = new ocxNextMDEnrollment();
        private readonly Button m_btnOK = new Button();
        private readonly Button m_btnCancel = new Button();

        public frmMultiEnrollment()
        {
            Text = "Patient Portal Enrollment";
            Name = "frmMultiEnrollment";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(520, 360);
            m_ocxEnrollment.SetBounds(8, 8, 504, 310);
            m_ocxEnrollment.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            m_btnOK.Text = "OK";
            m_btnOK.DialogResult = DialogResult.OK;
            m_btnOK.SetBounds(356, 327, 75, 25);
            m_btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(437, 327, 75, 25);
            m_btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            Controls.AddRange(new Control[] { m_ocxEnrollment, m_btnOK, m_btnCancel });
            AcceptButton = m_btnOK;
            CancelButton = m_btnCancel;
        }

        public EnrollmentModeType EnrollmentMode { get; set; }

        /// <summary>The person's enrollment with the practice (a new one where there is none yet).</summary>
        public NGWebEnrollment Enrollment { get; private set; }

        public void PopulateWithData(string personId, GaldaRelPractice practice)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                NGWebEnrollmentCollection enrollments = new NGWebEnrollmentCollection(cdb, personId, practice.Id);
                Enrollment = enrollments.Count > 0 ? enrollments[0] : new NGWebEnrollment { PersonId = personId, NxPracticeId = practice.Id };
            }
            m_ocxEnrollment.SetupControl(Enrollment, Session.CurrentUser);
        }
    }
}
