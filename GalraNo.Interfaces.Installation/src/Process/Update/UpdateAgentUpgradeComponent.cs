/*
 * Runs the config upgrader on the Rosetta config file in the install folder during an update.
 * LoadConfiguration must come first, because Execute builds the file path from its InstallPath and
 * passes its database connection along. The upgrader's own result is returned as is, and only an
 * exception is turned into a Failure result here.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Update
{
	public class UpdateAgentUpgradeComponent : IProcessComponent, IProgressEventHandler
	{
		public UpdateAgentUpgradeComponent(IRosettaConfigUpgrader upgrader)
		{
			if (upgrader == null)
			{
				throw new ArgumentNullException("RosettaConfigUpgrader");
			}

			Upgrader = upgrader;
		}

        private IRosettaConfigUpgrader Upgrader { get; set; }
        private RosettaInstallConfiguration Configuration { get; set; }

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
		}

		public OperationResult Execute()
		{
			try
			{
				OnProgressChanged("Updating Rosetta Config File...");
				// The upgrader's status, including a Failure, is passed through without being
				// checked.
				return Upgrader.UpgradeConfig(ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath), Configuration.DatabaseConnection);
			}
			catch (Exception e)
			{
				return new OperationResult {Status = OperationStatus.Failure, Error = "Error Upgrading Agent Config: " + e};
			}
		}

        public OperationResult Revert()
        {
            // The upgraded file is not reverted by this step, so rollback always succeeds.
            return new OperationResult {Status = OperationStatus.Success};
        }

        #region ProgressEvent Implementation
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        protected virtual void OnProgressChanged(string status)
        {
            if (ProgressChanged != null)
            {
                var args = new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 };
                ProgressChanged(this, args);
            }
        }
        #endregion
	}
}
