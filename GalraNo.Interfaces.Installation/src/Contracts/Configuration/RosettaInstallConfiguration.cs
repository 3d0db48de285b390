using System;

namespace GalraNo.Interfaces.Installation.Contracts.Configuration
{
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.Installation.Contracts.WindowsService;

    /// <summary>
    /// Contains the container for the information gathered by the installer to perform the installation
    /// </summary>
    public class RosettaInstallConfiguration
    {
        /// <summary>
        /// Every string starts as empty rather than null, so the file factories can pass
        /// InstallPath or FiveSevenConfigFilePath straight into path helpers before the user fills
        /// them in.
        /// </summary>
        public RosettaInstallConfiguration()
        {
            this.InstallPath = string.Empty;
            this.RootPath = string.Empty;
            
            this.ClientId = string.Empty;
            this.StartUpType = WindowsServiceStartupType.Automatic;
            this.BackUpPath = string.Empty;

            this.ShouldInstallHIEGateway = false;
            this.SelectedMainServiceName = string.Empty;
            // The starting configuration and assembly version is 5.7, matching the
            // UpgradeFromFiveSeven path whose flag starts false.
            this.StartConfigVersion = new System.Version(5,7);
            this.StartConfigMinorVersion = 0;
            this.StartAssemblyVersion = new System.Version(5,7);
            this.InstanceNumber = 1;
            this.ShouldCreateDesktopShortcuts = false;

            this.UpgradeFromFiveSeven = false;
            this.FiveSevenConfigFilePath = string.Empty;

            this.ProfileName = string.Empty;

            this.DiscoveryServicePort = ShareConstants.SHARE_HIE_GATEWAY_DEFAULT_FIRST_PORT;
            // The Web API port is placed 10 above the discovery port. For example, a first port of
            // N gives discovery N and Web API N+10.
            this.RosettaWebApiPort = ShareConstants.SHARE_HIE_GATEWAY_DEFAULT_FIRST_PORT + 10;

            this.Server = string.Empty;
            this.DatabaseName = string.Empty;
            this.Username = string.Empty;
            this.Password = string.Empty;

            this.ConfigBackUpPath = string.Empty;

            // Configuration backups are on by default, and the backup paths start empty.
            this.BackUpConfigs = true;

            this.IsInSupportMode = false;

            // The timeout is in seconds, as the property summary states: 30 seconds to start or
            // stop a service.
            this.ServiceStartStopTimeout = 30;
            // These are created here so that nested settings are never null on a new
            // configuration.
            this.DatabaseConnection = new DatabaseConnectionInfo();
            this.WindowsCredentials = new WindowsCredentials();
            this.IsSilentInstall = false;
        }

        /// <summary>
        /// Defaults to false.
        /// </summary>
        public bool IsSilentInstall { get; set; }

        /// <summary>
        /// Gets or sets the name of profile currently used or will be used by this installation.
        /// </summary>
        public string ProfileName { get; set; }

        /// <summary>
        /// Gets or sets the path that the application should be installed to.
        /// </summary>
        public string InstallPath { get; set; }

        /// <summary>
        /// Gets or sets the location of where the root directory should be installed to.
        /// </summary>
        public string RootPath { get; set; }

        /// <summary>
        /// Gets or sets the id of the client for this extraction.
        /// </summary>
        public string ClientId { get; set; }

        /// <summary>
        /// Gets or sets the value indicating what startup type Rosetta Services use.
        /// </summary>
        public WindowsServiceStartupType StartUpType { get; set; }

        /// <summary>
        /// Gets or sets the directory where a backup of the installation should occur.
        /// </summary>
        public string BackUpPath { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the HIE Gateway should be installed.
        /// </summary>
        public bool ShouldInstallHIEGateway { get; set; }

        /// <summary>
        /// Gets or sets the name of the selected main service.
        /// </summary>
        public string SelectedMainServiceName { get; set; }

        /// <summary>
        /// Gets or sets the instance number of the Application Server.
        /// </summary>
        public int InstanceNumber { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether application shortcuts should be created on the desktop.
        /// </summary>
        public bool ShouldCreateDesktopShortcuts { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether or not this installation was first a 5.7 based on
        /// the source configuration.
        /// </summary>
        public bool UpgradeFromFiveSeven { get; set; }

        /// <summary>
        /// Gets or sets the path to the 5.7 based configuration file.
        /// </summary>
        public string FiveSevenConfigFilePath { get; set; }

        /// <summary>
        /// Gets or sets the port to use when connecting to the discovery service.
        /// </summary>
        public int DiscoveryServicePort { get; set; }

        /// <summary>
        /// Gets or sets the port to use when connecting to the Rosetta Web API service.
        /// </summary>
        public int RosettaWebApiPort { get; set; }

        /// <summary>
        /// Gets or sets the sql server instance to use for the rosetta database.
        /// </summary>
        public string Server { get; set; }

        /// <summary>
        /// Gets or sets the database to be used for Rosetta.
        /// </summary>
        public string DatabaseName { get; set; }

        /// <summary>
        /// Gets or sets the username to use for the database connection.
        /// </summary>
        public string Username { get; set; }

        /// <summary>
        /// Gets or sets the password to use for the database connection.
        /// </summary>
        public string Password { get; set; }

        /// <summary>
        /// Gets or sets the timeout in seconds to stop or start services.
        /// </summary>
        public int ServiceStartStopTimeout { get; set; }

        /// <summary>
        /// The directory to backup configuration files.
        /// </summary>
        public string ConfigBackUpPath { get; set; }

        /// <summary>
        /// A flag indicating whether or not to back up configuration files.
        /// </summary>
        public bool BackUpConfigs { get; set; }

        /// <summary>
        /// Represents the flag indicating whether or not this install is being performed by support staff.
        /// </summary>
        public bool IsInSupportMode { get; set; }

        /// <summary>
        /// Depicts the config version being read in.
        /// </summary>
        public System.Version StartConfigVersion { get; set; }

        /// <summary>
        /// Gets or sets the minor version of the configuration.
        /// </summary>
        public double StartConfigMinorVersion { get; set; }

        /// <summary>
        /// Depicts the assembly version used to build the configuration division.
        /// </summary>
        public System.Version StartAssemblyVersion { get; set; }

        public DatabaseConnectionInfo DatabaseConnection { get; set; }

        public WindowsCredentials WindowsCredentials { get; set; }
    }
}
