using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.Popups
{
    /// <summary>
    /// Lets the user suppress a finding of the review from now on, for this patient or for all patients (a user DUR
    /// suppression of the finding's type and key); OK saves it.
    /// </summary>
    public class BlockDURForm : Form
    {
        private readonly DrugInteractionProblem m_problem;
        private readonly RadioButton rdoPatient;
        private readonly RadioButton rdoAll;

        public BlockDURForm(DrugInteractionProblem problem)
        {
            m_problem = problem;
            Text = "Suppress Interaction";
            Size = new Size(440, 230);
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            Label finding = new Label { Dock = DockStyle.Top, Height = 60, Text = string.Format("{0} - {1}\r\n{2}", problem.Description, problem.CauseText, problem.Warning) };
            rdoPatient = new RadioButton { Text = "Do not show again for this patient", Checked = true, AutoSize = true };
            rdoAll = new RadioButton { Text = "Do not show again for any patient", AutoSize = true };
            FlowLayoutPanel choices = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown };
            choices.Controls.Add(rdoPatient);
            choices.Controls.Add(rdoAll);
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            Button btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            Button btnOK = new Button { Text = "OK" };
            btnOK.Click += btnOK_Click;
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOK);
            Controls.Add(choices);
            Controls.Add(finding);
            Controls.Add(buttons);
            CancelButton = btnCancel;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            int userId;
            int.TryParse(CurrentEnv.user_id, out userId);
            new UserDurSuppressSaver().Save(CurrentEnv.enterprise_id, CurrentEnv.practice_id, userId, rdoPatient.Checked ? CurrentEnv.person_id : null,
                (int)m_problem.EventType, m_problem.DUR_Audit_Key ?? m_problem.Cause, string.Empty, string.Empty, string.Empty);
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
