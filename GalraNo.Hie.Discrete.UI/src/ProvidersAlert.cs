using System;
using System.Windows.Forms;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using StructureMap;

namespace GalraNo.Hie.Discrete.UI
{
    /// <summary>
    /// Sends an alert text (drug interactions found while reconciling) to another provider: the
    /// user names the provider, Send passes the alert to the provider-alert logic.
    /// </summary>
    public class ProvidersAlert : Form
    {
        private readonly dynamic envState;
        private readonly TextBox txtProvider;
        private readonly TextBox txtAlert;

        public ProvidersAlert(dynamic envState, string alertText)
        {
            this.envState = envState;
            Text = "Send Alert to Provider";
            Width = 500;
            Height = 360;
            txtProvider = new TextBox { Name = "txtProvider", Dock = DockStyle.Top };
            txtAlert = new TextBox { Name = "txtAlert", Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Text = alertText };
            var btnSend = new Button { Name = "btnSend", Text = "Send" };
            var btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 32 };
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnSend);
            Controls.Add(txtAlert);
            Controls.Add(txtProvider);
            Controls.Add(new Label { Text = "Provider:", Dock = DockStyle.Top });
            Controls.Add(buttons);
            CancelButton = btnCancel;
            btnSend.Click += btnSend_Click;
        }

        private void btnSend_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(txtProvider.Text.Trim()))
            {
                MessageBox.Show("Please enter the provider to alert.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            ObjectFactory.GetInstance<IProviderAlertBl>().SendAlert(envState, txtProvider.Text.Trim(), txtAlert.Text);
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
