/*
 * Brings the HIE gateway host configuration in the install folder up to the new version and fills
 * in its tokens. LoadConfiguration points the options repository at the install's database and
 * sets its application and instance names, which Execute needs in order to read the XDR export
 * channel URL. Execute first upgrades the host config file. Unless the upgrade status is one of
 * three success kinds, it stops and returns the upgrader's rendered report. It then builds one
 * token map and applies it to the host config and then the Rhio config. Any exception becomes a
 * Failure result, and Revert undoes nothing and reports Success.
 */
using log4net;
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem.Update;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Interfaces.Installation.Config;
using GalraNo.Interfaces.Installation.Helpers;
using System.IO;
using GalraNo.Interfaces.Common;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.Installation.Process.Install;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class UpdateHieGatewayHostConfig : IProcessComponent, IProgressEventHandler
    {
        private RosettaInstallConfiguration Configuration { get; set; }

        private ConfigOptionsRepository configOptionsRepository;

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// The repository is stored as given and is only set up later in LoadConfiguration, which
        /// must therefore run before Execute.
        /// </summary>
        public UpdateHieGatewayHostConfig(ConfigOptionsRepository configOptionsRepository)
        {
            this.configOptionsRepository = configOptionsRepository;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            this.Configuration = configuration;
            this.configOptionsRepository.DatabaseConnection = this.Configuration.DatabaseConnection;
            this.configOptionsRepository.AppName = "NGSHARE";
            this.configOptionsRepository.InstanceName = "NGCX";
        }

        public OperationResult Execute()
        {
            try
            {
                string configPath = Path.Combine(this.Configuration.InstallPath, ShareConstants.SHARE_HIE_GATEWAY_HOST_CONFIG_FILENAME);

                //Step 1: Upgrade the config file
                OnProgressChanged("Configuring HIE Gateway Host...");
                // The second path, a dummy admin config in the install folder, is handed to the
                // upgrader along with the file being upgraded.
                UpgradeResult upgradeResult = ConfigUpgrader.UpgradeHIEConfig(configPath,
                                                Path.Combine(this.Configuration.InstallPath,ShareConstants.SHARE_HIE_GATEWAY_ADMIN_DUMMY_CONFIG));
                // Three statuses count as success, including the case where no config was created
                // and the case that needed a manual config addition; any other status stops before
                // any tokens are touched.
                if (upgradeResult.Status != UpgradeResult.UpgradeResultStatus.Success && 
                    upgradeResult.Status != UpgradeResult.UpgradeResultStatus.SuccessNoConfigCreated &&
                    upgradeResult.Status != UpgradeResult.UpgradeResultStatus.SuccessWithManualConfigAddition)
                {
                    return new OperationResult { Status = OperationStatus.Failure, Error = upgradeResult.RenderedReport };
                }
                
                //Step 2: Replace tokens
                OnProgressChanged("Configuring HIE Gateway Host...");
                // The option lookup reads from the database set in LoadConfiguration and returns a
                // pair, and only its second item goes into the token map.
                var configTokens = InstallConfigureHieGatewayHost.CreateTokenMap(Configuration, configOptionsRepository.GetOptionValue("XdrExportChannelUrl").Item2);
                // Tokens are replaced in the host config file as the upgrade step left it.
                TokenReplacer.ReplaceFileTokens(configPath, configTokens);

                //Step 3: Replace tokens in the Rhio config file
                OnProgressChanged("Updating HIE Gateway Rhio config...");
                string rhioConfigPath = Path.Combine(this.Configuration.InstallPath, ShareConstants.SHARE_HIE_GATEWAY_RHIO_CONFIG_FILENAME);
                // The Rhio config gets the same token map, so both files receive the same values;
                // if replacing tokens in the host file throws, the Rhio file is left untouched.
                TokenReplacer.ReplaceFileTokens(rhioConfigPath, configTokens);

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch(Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error upgrading HIE Gateway Host config files: " + e };
            }
        }

        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }

        private void OnProgressChanged(string action)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs() { PercentComplete = -1, CurrentStateInfo = action });
            }
        }
    }
}
