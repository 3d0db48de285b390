/*
 * Installation step that hands the agent config file, found from the configured install path, to
 * an upgrader together with the database connection, and returns the upgrader's result unchanged.
 * LoadConfiguration must run before Execute. Any exception, including one caused by a missing
 * configuration, becomes a Failure result. Revert only raises a status message and reports
 * success, so the file stays as the upgrader left it.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using System;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallAgentUpgradeComponent : IProcessComponent, IProgressEventHandler
    {
        private IRosettaConfigUpgrader ConfigUpgrader { get; set; }
        private RosettaInstallConfiguration Configuration { get; set; }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// A null upgrader is rejected here, so Execute can call it without checking.
        /// </summary>
        public InstallAgentUpgradeComponent(IRosettaConfigUpgrader rosettaConfigUpgrader)
        {
            if (rosettaConfigUpgrader == null)
            {
                throw new ArgumentNullException("RosettaConfigUpgrader");
            }
            ConfigUpgrader = rosettaConfigUpgrader;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // The message is raised before any work, so listeners see it even if building the
                // path or the upgrade throws.
                OnProgressChanged("Upgrading Agent Config...");
                var configPath = ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath);
                return ConfigUpgrader.UpgradeConfig(configPath, Configuration.DatabaseConnection);
            }
            catch (Exception e)
            {
                return
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "Error Upgrading Agent Config: " + e.ToString()
                    };
            }
        }

        public OperationResult Revert()
        {
            OnProgressChanged("Reverting Agent Config...");
            return new OperationResult() { Status = OperationStatus.Success };
        }

        /// <summary>
        /// Protected and virtual so a subclass can change how progress is raised. -1 stands in for
        /// a percentage, matching the other steps that send only a status text.
        /// </summary>
        protected virtual void OnProgressChanged(string status)
        {
            var handler = ProgressChanged;
            if(handler != null)
            {
                handler(this, new ProgressEventArgs() { CurrentStateInfo = status, PercentComplete = -1 });
            }
        }
    }
}
