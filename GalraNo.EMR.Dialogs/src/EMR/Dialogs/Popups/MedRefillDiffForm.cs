using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Popups
{
    /// <summary>
    /// Shows where the pharmacy's refill request differs from the chart's prescription (one row a field: the request's
    /// value and the chart's, given as "request|chart"); Continue closes with OK, Cancel with Cancel.
    /// </summary>
    public class MedRefillDiffForm : Form
    {
        private readonly ListView lvwDiff;

        public MedRefillDiffForm()
        {
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(560, 300);
            MinimizeBox = false;
            ShowInTaskbar = false;
            lvwDiff = new ListView { View = View.Details, FullRowSelect = true, Dock = DockStyle.Fill };
            lvwDiff.Columns.Add("Field", 140);
            lvwDiff.Columns.Add("Refill Request", 190);
            lvwDiff.Columns.Add("Patient Chart", 190);
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            Button btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            Button btnContinue = new Button { Text = "Continue", DialogResult = DialogResult.OK };
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnContinue);
            Controls.Add(lvwDiff);
            Controls.Add(buttons);
            AcceptButton = btnContinue;
            CancelButton = btnCancel;
        }

        /// <summary>The differing fields: name, then "request value|chart value".</summary>
        public Dictionary<string, string> RefillDiffData
        {
            set
            {
                lvwDiff.Items.Clear();
                foreach (KeyValuePair<string, string> pair in value)
                {
                    string[] values = (pair.Value ?? string.Empty).Split('|');
                    lvwDiff.Items.Add(new ListViewItem(new[] { pair.Key, values[0], values.Length > 1 ? values[1] : string.Empty }));
                }
            }
        }
    }
}
