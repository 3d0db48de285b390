/*
 * Upgrades a configuration file by passing its path, a BackgroundWorker and a DSNConnectionInfo
 * copied from the database details to AgentsConfigUpgradeMgr. The UpgradeResult it returns is then
 * turned into an OperationResult. Progress that the worker reports is relayed through
 * ProgressChanged with a fixed status message. Any exception during setup or upgrade becomes a
 * Failure result and is not rethrown. Each call replaces the worker and manager held in the
 * properties.
 */
using System;
using System.ComponentModel;
using System.Linq;
using GalraNo.Interfaces.AgentsConfigUpgrade;
using GalraNo.Interfaces.AgentsConfigUpgrade.Contracts;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
    public class RosettaConfigUpgrader : IRosettaConfigUpgrader, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;
        private AgentsConfigUpgradeMgr UpgradeMgr { get; set; }
        private BackgroundWorker BackgroundWorker { get; set; }

        public OperationResult UpgradeConfig(string fileLocation, DatabaseConnectionInfo databaseInfo)
        {
            try
            {
                // The worker must be created and wired before the manager is built, because the
                // manager receives this exact instance.
                SetBackgroundWorker();
                UpgradeMgr = new AgentsConfigUpgradeMgr(fileLocation, BackgroundWorker, CreateDSNConnectionInfo(databaseInfo));
                var upgradeResult = UpgradeMgr.Upgrade();
                return GetResultFromUpgradeResult(upgradeResult);
            }
            catch (Exception ex)
            {
                // Concatenating the exception puts its full ToString text, including the stack
                // trace, into the error message.
                return new OperationResult()
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Upgrading Agent Config: " + ex
                };
            }
           
        }

        private void SetBackgroundWorker()
        {
            BackgroundWorker = new BackgroundWorker();
            BackgroundWorker.ProgressChanged += BackgroundWorker_ProgressChanged;
            // BackgroundWorker.ReportProgress throws InvalidOperationException unless
            // WorkerReportsProgress is true, so this flag is needed for any progress to reach the
            // handler.
            BackgroundWorker.WorkerReportsProgress = true;
        }

        private void BackgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // With no subscribers the event is null, and the report is dropped instead of raising
            // it.
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs()
                {
                    CurrentStateInfo = "Upgrading Agent Config...",
                    PercentComplete = e.ProgressPercentage
                });
            }
        }

        public OperationResult GetResultFromUpgradeResult(Hie.Configuration.UpgradeResult upgradeResult)
        {
            // Only the Failure status gives a failed result; every other status maps to Success.
            if (upgradeResult.Status == Hie.Configuration.UpgradeResult.UpgradeResultStatus.Failure)
            {
                return new OperationResult()
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Upgrading Agent Config." + GetUpgradeActivityString(upgradeResult)
                };
            }
            else
            {
                return new OperationResult()
                {
                    Status = OperationStatus.Success
                };
            }
        }

        public string GetUpgradeActivityString(Hie.Configuration.UpgradeResult upgradeResult)
        {
            // A null or empty list still yields a line, "Upgrade Activity: None." followed by a
            // newline, so the failure message always ends with an activity section.
            if (upgradeResult.UpgradeActivities == null || upgradeResult.UpgradeActivities.Count == 0)
            {
                return "Upgrade Activity: None." + Environment.NewLine;
            }
            var seed =  "Upgrade Activity: " + Environment.NewLine;
            // Each activity adds "Description : ActivityIndicator" and a newline after the header.
            // For example, two activities produce the header line followed by two such lines.
            return upgradeResult.UpgradeActivities.Aggregate(seed, (current, activity) => current + activity.Description + " : "
                                                                       + activity.ActivityIndicator + Environment.NewLine);
        }

        /// <summary>
        /// Copies the five connection fields one to one; a null databaseInfo throws here, which
        /// UpgradeConfig catches and reports as a failure.
        /// </summary>
        public static DSNConnectionInfo CreateDSNConnectionInfo(DatabaseConnectionInfo databaseInfo)
        {
            return new DSNConnectionInfo()
            {
                Database = databaseInfo.Database,
                DSN = databaseInfo.DSN,
                Password = databaseInfo.Password,
                Server = databaseInfo.Server,
                Username = databaseInfo.Username
            };
        }
    }
}
