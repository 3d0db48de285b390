using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.Popups
{
    /// <summary>
    /// Asks the user to confirm cancelling the prescription (or vaccine) under review and for the reason; Yes records
    /// the cancel in the DUR audit with the reason and closes with OK, No closes with Cancel.
    /// </summary>
    public class DURCancelConfirmation : Form
    {
        private readonly TextBox txtReason;
        private readonly Button btnYes;
        private readonly Button btnNo;
        private readonly DrugInteractionProblem.eCallerID m_callerId;
        private readonly string m_personId;
        private readonly string m_medicationName;
        private readonly string m_medId;
        private readonly string m_ndcId;
        private readonly int m_gcnSeqNo;
        private readonly int m_createdBy;

        public DURCancelConfirmation(Vaccine vaccine)
            : this(DrugInteractionProblem.eCallerID.VaccineDurCheck, vaccine.PersonId.ToString(), vaccine.Name, vaccine.CVXCode.ToString(), vaccine.CPT4Code, 0, vaccine.CreatedBy)
        {
        }

        public DURCancelConfirmation(string personId, DrugInteractionProblem.eCallerID callerId, MedicationData medication)
            : this(callerId, personId, medication.SearchedMedName, medication.MedId, medication.NdcId, medication.GCN_SeqNo, medication.CreatedBy)
        {
        }

        private DURCancelConfirmation(DrugInteractionProblem.eCallerID callerId, string personId, string medicationName, string medId, string ndcId,
            int gcnSeqNo, int createdBy)
        {
            m_callerId = callerId;
            m_personId = personId;
            m_medicationName = medicationName;
            m_medId = medId;
            m_ndcId = ndcId;
            m_gcnSeqNo = gcnSeqNo;
            m_createdBy = createdBy;

            Text = "Cancel Prescription";
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(420, 240);
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            Label question = new Label { Dock = DockStyle.Top, Height = 40, Text = string.Format("Cancel {0} because of the drug interaction review? Please give the reason.", medicationName) };
            txtReason = new TextBox { Dock = DockStyle.Fill, Multiline = true };
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            btnNo = new Button { Text = "No", DialogResult = DialogResult.Cancel };
            btnYes = new Button { Text = "Yes" };
            btnYes.Click += btnYes_Click;
            buttons.Controls.Add(btnNo);
            buttons.Controls.Add(btnYes);
            Controls.Add(txtReason);
            Controls.Add(question);
            Controls.Add(buttons);
            CancelButton = btnNo;
        }

        private void btnYes_Click(object sender, EventArgs e)
        {
            IAuditDrugInteractionCancel audit = new DrugInteractionCancelAuditImpl();
            audit.CreateDURCancelAudit(m_callerId, m_personId, m_medicationName, m_medId, m_ndcId, m_gcnSeqNo, txtReason.Text.Trim(), m_createdBy);
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
