/*
 * Opens the preferences dialog modally with the agent exclusion list and false as its second
 * argument, and returns the dialog result.
 */
using GalraNo.Interfaces.Common.Remoting.UI;
using System.Windows.Forms;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.RosettaClient.UI
{
    public class FtpServiceConfigurationDisplay : IServiceConfigurationDisplay
    {
        #region IServiceConfigurationDisplay Members

        public DialogResult DisplayServiceConfiguration(string[] agentExcludeList)
        {
            Preferences textDialog = new Preferences(agentExcludeList, false);
            return textDialog.ShowDialog();
        }

        #endregion
    }
}
