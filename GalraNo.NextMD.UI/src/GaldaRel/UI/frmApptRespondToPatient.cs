using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Guardian;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Answers a patient's appointment request with a message: OK saves the answer (an appointment response
    /// of the request) and sends it to the site.
    /// </summary>
    internal class frmApptRespondToPatient : FormBase
    {
        protected readonly Label m_lblPatient = new Label();
        protected readonly TextBox m_txtResponse = new TextBox();
        protected readonly Button m_btnSend = new Button();
        protected readonly Button m_btnCancel = new Button();

        public frmApptRespondToPatient()
        {
            Text = "Respond to Patient";
            Name = "frmApptRespondToPatient";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(420, 260);
            m_lblPatient.SetBounds(8, 8, 404, 20);
            m_txtResponse.Multiline = true;
            m_txtResponse.ScrollBars = ScrollBars.Vertical;
            m_txtResponse.SetBounds(8, 32, 404, 186);
            m_txtResponse.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            m_txtResponse.TextChanged += (s, e) => m_btnSend.Enabled = m_txtResponse.TextLength > 0;
            m_btnSend.Text = "Send";
            m_btnSend.Enabled = false;
            m_btnSend.SetBounds(256, 227, 75, 25);
            m_btnSend.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            m_btnSend.Click += m_btnSend_Click;
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(337, 227, 75, 25);
            m_btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            Controls.AddRange(new Control[] { m_lblPatient, m_txtResponse, m_btnSend, m_btnCancel });
            CancelButton = m_btnCancel;
        }

        public GaldaRelPatient Patient { get; set; }

        public GaldaRelAppointmentRequest Request { get; set; }

        public string ResponseText
        {
            get { return m_txtResponse.Text; }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (Patient != null)
                m_lblPatient.Text = Patient.BuildNameString();
        }

        /// <summary>The request as it is answered (the booking screen links the appointment booked).</summary>
        protected virtual void PrepareRequest(GaldaRelAppointmentRequest request)
        {
        }

        private void m_btnSend_Click(object sender, EventArgs e)
        {
            try
            {
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    GaldaRelAppointmentResponse response = new GaldaRelAppointmentResponse(Request);
                    response.Originator = Session.CurrentUser.Name;
                    response.Message = m_txtResponse.Text;
                    PrepareRequest(Request);
                    Request.Save(cdb, Session.CurrentUser);
                    if (!response.Save(cdb, Session.CurrentUser))
                        throw new Exception(response.LastErrorMessage);
                }
                DialogResult = DialogResult.OK;
            }
            catch (Exception exc)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
            }
        }
    }
}
