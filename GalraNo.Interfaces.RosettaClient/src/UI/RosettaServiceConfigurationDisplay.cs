/*
 * Opens the preferences dialog modally with the agent exclusion list, using the one-argument
 * constructor unlike the FTP display, and returns the dialog result.
 */
using GalraNo.Interfaces.Common.Remoting.UI;
using System.Windows.Forms;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.RosettaClient.UI
{
    public class RosettaServiceConfigurationDisplay : IServiceConfigurationDisplay
    {      

        public DialogResult DisplayServiceConfiguration(string[] agentExcludeList)
        {
            Preferences formPreferences = new Preferences(agentExcludeList);
            return formPreferences.ShowDialog();
        }
    }
}
