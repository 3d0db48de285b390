using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using GalraNo.EMR.Dialogs.ERx.Model;
using GalraNo.EMR.Dialogs.ERx.Presenter;

namespace GalraNo.EMR.Dialogs.ERx.View
{
    /// <summary>
    /// The prescriber's e-prescribing status check: one row a check (system, relationship, workflow group, refill
    /// group, provider, retail and mail-order enrollment) with its result, and the details the checks found.
    /// Loading the form runs the presenter's checks.
    /// </summary>
    public class PrescriberStatusForm : Form, IPrescriberStatusView
    {
        private readonly PrescriberStatusPresenter m_presenter;
        private readonly ListView lvwChecks;
        private readonly TextBox txtDetails;
        private readonly Button btnClose;

        public PrescriberStatusForm(PrescriberStatusPresenter presenter)
        {
            m_presenter = presenter;
            Text = "Prescriber Status";
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(520, 480);
            MinimizeBox = false;
            ShowInTaskbar = false;

            lvwChecks = new ListView { View = System.Windows.Forms.View.Details, FullRowSelect = true, Dock = DockStyle.Top, Height = 190 };
            lvwChecks.Columns.Add("Check", 260);
            lvwChecks.Columns.Add("Result", 200);
            foreach (StatusIcon icon in Enum.GetValues(typeof(StatusIcon)))
                lvwChecks.Items.Add(new ListViewItem(new[] { icon.ToString(), string.Empty }) { Name = icon.ToString() });
            txtDetails = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill };
            btnClose = new Button { Text = "Close", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            Controls.Add(txtDetails);
            Controls.Add(lvwChecks);
            Controls.Add(btnClose);
            CancelButton = btnClose;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            m_presenter.Initialize();
            m_presenter.CheckAll();
        }

        /// <summary>The details the checks found, one a line.</summary>
        public IPrescriberStatus PrescriberStatusData
        {
            set
            {
                if (value == null)
                    return;
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("SPI: " + value.SPI);
                sb.AppendLine("NPI: " + value.NPI);
                sb.AppendLine("e-Prescribing access: " + value.ProviderErxAccess);
                sb.AppendLine("Relationship: " + value.Relationship);
                sb.AppendLine("Refills group: " + value.RefillsGroup + " " + value.RefillsCategory);
                sb.AppendLine("Retail: " + value.RetailStatus + " " + value.RetailEnrollDate + " - " + value.RetailUnenrollDate);
                sb.AppendLine("Mail order: " + value.MailOrderStatus + " " + value.MailOrderEnrollDate);
                txtDetails.Text = sb.ToString();
            }
        }

        /// <summary>Shows the check's result in its row (coloured: green OK, orange warning, red error).</summary>
        public void SetIcon(StatusIcon icon, Status status)
        {
            ListViewItem item = lvwChecks.Items[icon.ToString()];
            if (item == null)
                return;
            item.SubItems[1].Text = status.ToString();
            item.ForeColor = status == Status.OK ? Color.DarkGreen : status == Status.WARNING ? Color.DarkOrange : Color.Red;
        }

        /// <summary>Every row reads "Processing..." until its check has run.</summary>
        public void SetProcessingStatus()
        {
            foreach (ListViewItem item in lvwChecks.Items)
            {
                item.SubItems[1].Text = "Processing...";
                item.ForeColor = SystemColors.WindowText;
            }
        }

        public void DisplayNoErxSystemMessage()
        {
            MessageBox.Show("The e-prescribing system is not set up for this site.", "Prescriber Status", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }
}
