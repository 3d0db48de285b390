using System;
using System.Text;
using System.Windows.Forms;
using GalraNo.GaldaRel.ClientObjects;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// The wizard's first and last page: what the wizard will do, and at the end the databases whose
    /// settings it applies, with any error one of them reported.
    /// </summary>
    public class ocxApplyingConfiguration : UserControl
    {
        private readonly TextBox txtInfo = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Vertical };

        public ocxApplyingConfiguration()
        {
            Controls.Add(txtInfo);
        }

        public string InfoText
        {
            get { return txtInfo.Text; }
        }

        public void SetupControl(bool isIntro, ref ClientDBEnvironments envs)
        {
            if (isIntro)
            {
                txtInfo.Text = "This wizard configures the communication services: the configuration password, the global settings, "
                    + "the practice databases, the message processors and their options.";
                return;
            }
            StringBuilder sb = new StringBuilder("The settings are applied to these databases:" + Environment.NewLine);
            if (envs != null)
            {
                foreach (ClientDBEnvironment env in envs)
                {
                    sb.Append("  ").Append(env.ToString());
                    if (!string.IsNullOrEmpty(env.LastErrorMessage))
                        sb.Append(" - ").Append(env.LastErrorMessage);
                    sb.Append(Environment.NewLine);
                }
            }
            txtInfo.Text = sb.ToString();
        }
    }
}
