using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Popups
{
    /// <summary>
    /// The summary of a refill response before it is sent: the patient, the pharmacy, the medication and the answer.
    /// A controlled substance (DisplayAuthentication) needs the prescriber's two-factor sign-in, which has no service
    /// here: the form then says so and only Cancel is offered, so nothing is sent unsigned.
    /// </summary>
    public class RefillResponseAuthenticationForm : Form
    {
        private readonly TextBox txtSummary;
        private readonly Label lblAuthentication;
        private readonly Button btnSend;
        private readonly Button btnCancel;

        public RefillResponseAuthenticationForm()
        {
            Text = "Refill Response";
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(480, 380);
            MinimizeBox = false;
            ShowInTaskbar = false;
            txtSummary = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill };
            lblAuthentication = new Label { Dock = DockStyle.Bottom, Height = 40, ForeColor = Color.DarkRed, Visible = false,
                Text = "Controlled substances need the prescriber's two-factor sign-in, which is not available. The response cannot be sent." };
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            btnSend = new Button { Text = "Send", DialogResult = DialogResult.OK };
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnSend);
            Controls.Add(txtSummary);
            Controls.Add(lblAuthentication);
            Controls.Add(buttons);
            AcceptButton = btnSend;
            CancelButton = btnCancel;
        }

        public ResponseInfo RxMed { get; set; }
        public PatientData Patient { get; set; }
        public PharmacyData OriginatingPharmacy { get; set; }
        public int UserId { get; set; }
        /// <summary>The response is for a controlled substance and needs the prescriber's sign-in.</summary>
        public bool DisplayAuthentication { get; set; }
        public enumPrescriptionStatus RefillStatus { get; set; }
        public string RefillStatusDesc { get; set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            StringBuilder sb = new StringBuilder();
            if (Patient != null)
                sb.AppendLine(string.Format("Patient: {0} {1}", Patient.FirstName, Patient.LastName));
            if (OriginatingPharmacy != null)
                sb.AppendLine(string.Format("Pharmacy: {0}, {1} {2}", OriginatingPharmacy.PharmacyName, OriginatingPharmacy.City, OriginatingPharmacy.State));
            if (RxMed != null)
            {
                sb.AppendLine("Medication: " + RxMed.SearchedMedName);
                sb.AppendLine("Sig: " + RxMed.Sig);
                sb.AppendLine("Quantity: " + RxMed.Quantity);
                sb.AppendLine("Response: " + RefillStatus + (string.IsNullOrEmpty(RefillStatusDesc) ? string.Empty : " - " + RefillStatusDesc));
                if (RefillStatus == enumPrescriptionStatus.Approved)
                    sb.AppendLine("Refills: " + RxMed.ApprovedRefills);
                if (!string.IsNullOrEmpty(RxMed.NotesToPharmacy))
                    sb.AppendLine("Notes: " + RxMed.NotesToPharmacy);
            }
            txtSummary.Text = sb.ToString();
            lblAuthentication.Visible = DisplayAuthentication;
            btnSend.Enabled = !DisplayAuthentication;
        }
    }
}
