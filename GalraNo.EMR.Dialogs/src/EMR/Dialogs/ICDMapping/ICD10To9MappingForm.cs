using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs.ICDMapping
{
    /// <summary>Lists the ICD-9 codes an ICD-10 code maps to (all its scenarios' codes) and returns the one picked.</summary>
    public class ICD10To9MappingForm : Form
    {
        private readonly ListView lvwCodes;
        private readonly Button btnOK;
        private readonly Button btnCancel;
        private readonly string m_icd10Code;

        public ICD10To9MappingForm(string icd10Code, string icd10Description)
        {
            m_icd10Code = icd10Code;
            Text = string.Format("Map ({0}) {1} to ICD-9", icd10Code, icd10Description);
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(520, 360);
            MinimizeBox = false;
            ShowInTaskbar = false;
            lvwCodes = new ListView { View = View.Details, FullRowSelect = true, MultiSelect = false, HideSelection = false, Dock = DockStyle.Fill };
            lvwCodes.Columns.Add("ICD-9", 90);
            lvwCodes.Columns.Add("Description", 380);
            lvwCodes.DoubleClick += (s, e) => btnOK.PerformClick();
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            btnOK = new Button { Text = "OK", DialogResult = DialogResult.OK };
            btnOK.Click += btnOK_Click;
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOK);
            Controls.Add(lvwCodes);
            Controls.Add(buttons);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        /// <summary>The ICD-9 code picked (null until OK).</summary>
        public ScenarioData SelectedScenarioData { get; private set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            HashSet<string> listed = new HashSet<string>();
            foreach (ScenarioData data in DiagnosisMappingHelper.GetScenarios(m_icd10Code, false))
            {
                if (listed.Add(data.ConceptCode))
                    lvwCodes.Items.Add(new ListViewItem(new[] { data.ConceptCode, data.DisplayTerm }) { Tag = data });
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (lvwCodes.SelectedItems.Count == 0)
            {
                MessageBox.Show("Please select a code");
                DialogResult = DialogResult.None;
                return;
            }
            SelectedScenarioData = (ScenarioData)lvwCodes.SelectedItems[0].Tag;
        }
    }
}
