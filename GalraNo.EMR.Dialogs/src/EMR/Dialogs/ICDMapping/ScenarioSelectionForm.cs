using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Dialogs.ProcedureChargeMapping;

namespace GalraNo.EMR.Dialogs.ICDMapping
{
    /// <summary>
    /// Lists the mapping scenarios of a code (ICD-10 to ICD-9 when bICD10To9, else ICD-9 to ICD-10) and returns the
    /// codes of the scenario the user picks; OK needs a scenario with a code checked in every slot (the ICD-9 to
    /// ICD-10 selection form's rule).
    /// </summary>
    public class ScenarioSelectionForm : Form
    {
        private readonly ScenariosControl scenariosControl;
        private readonly Button btnOK;
        private readonly Button btnCancel;
        private readonly string m_code;
        private readonly bool m_bICD10To9;
        private List<CodeItem> m_selectedData;

        public ScenarioSelectionForm(string icdCode, bool bICD10To9)
        {
            m_code = icdCode;
            m_bICD10To9 = bICD10To9;
            Text = "Convert (" + icdCode + ") Select Scenario";
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(640, 480);
            MinimizeBox = false;
            ShowInTaskbar = false;
            scenariosControl = new ScenariosControl { Dock = DockStyle.Fill };
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            btnOK = new Button { Text = "OK", DialogResult = DialogResult.OK };
            btnOK.Click += btnOK_Click;
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOK);
            Controls.Add(scenariosControl);
            Controls.Add(buttons);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        /// <summary>The codes of the scenario picked (null until OK).</summary>
        public List<CodeItem> SelectedData
        {
            get { return m_selectedData; }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            scenariosControl.FillScenarios(m_code, m_bICD10To9);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (scenariosControl.Selected == -1)
            {
                MessageBox.Show("Please select a scenario");
                DialogResult = DialogResult.None;
                return;
            }
            ICD10ScenarioControl scenario = scenariosControl.GetScenarioByIndex(scenariosControl.Selected);
            if (!scenario.AllCodesChecked)
            {
                MessageBox.Show("Please ensure that all codes have been selected for this scenario");
                DialogResult = DialogResult.None;
                return;
            }
            m_selectedData = scenario.GetSelectedCodes();
        }
    }
}
