/*
 * Entry point that upgrades RosettaMgr.Exe.Config in the executable's folder, with no background
 * worker and no database selection. When the upgrade reports a status other than None, it writes
 * the rendered report to an HTML file and opens it. Any exception's message is shown in a message
 * box.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace GalraNo.Interfaces.AgentsConfigUpgrade
{
    public class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            try
            {
                string configFile = string.Empty;

                configFile = string.Format("{0}\\{1}", Application.StartupPath, ConfigFilePath.ConfigFileName);

                AgentsConfigUpgradeMgr acUpgradeMgr = new AgentsConfigUpgradeMgr(configFile,null);
                var upgradeResult = acUpgradeMgr.Upgrade();
                // Status None means nothing was upgraded, so no report is written, and the
                // 'Already upgraded!' box appears only under a debugger.
                if (upgradeResult.Status != GalraNo.Hie.Configuration.UpgradeResult.UpgradeResultStatus.None)
                {
                    var upgradeMgrResult = upgradeResult.RenderedReport;

                    // Save results written out to html file.
                    var path = string.Format("AgentConfigUpgradeReport{0}.htm", DateTime.Now.ToFileTime());
                    // The path is relative, so the report lands in the current working directory,
                    // and the using block closes the file before Process.Start opens it.
                    using (var report = File.CreateText(path))
                    {
                        report.Write(upgradeMgrResult);
                    }
                        
                    Process.Start(path);
                }
                else
                {
                    if (Debugger.IsAttached)
                    {
                        MessageBox.Show("Already upgraded!");
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
    }
}
