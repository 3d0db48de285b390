using System;
using System.Text;
using CommandLine;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;

namespace GalraNo.Interfaces.Installation.SilentInstaller
{
    /// <summary>
    /// All switches of a silent run. Values not given keep the defaults of a new
    /// RosettaInstallConfiguration.
    /// </summary>
    public class ConfigArguments : BaseConfigArguments
    {
        public ConfigArguments()
        {
            var defaults = new RosettaInstallConfiguration();
            InstallPath = defaults.InstallPath;
            SelectedMainServiceName = defaults.SelectedMainServiceName;
            RootPath = defaults.RootPath;
            BackUpPath = defaults.BackUpPath;
            ClientId = defaults.ClientId;
            ProfileName = defaults.ProfileName;
            InstanceNumber = defaults.InstanceNumber;
            DiscoveryServicePort = defaults.DiscoveryServicePort;
            StartUpType = defaults.StartUpType;
            ServiceStartStopTimeout = defaults.ServiceStartStopTimeout;
            StartVersion = defaults.StartConfigVersion;
            StartMinorVersion = defaults.StartConfigMinorVersion;
            UpgradeFromFiveSeven = defaults.UpgradeFromFiveSeven;
            FiveSevenConfigFilePath = defaults.FiveSevenConfigFilePath;
            ShouldInstallHIEGateway = defaults.ShouldInstallHIEGateway;
            ShouldCreateDesktopShortcuts = defaults.ShouldCreateDesktopShortcuts;
            DSN = string.Empty;
            DBServerName = string.Empty;
            Database = string.Empty;
            Username = string.Empty;
            Password = string.Empty;
            ServiceUser = string.Empty;
            ServicePassword = string.Empty;
        }

        /// <summary>An update or uninstall: the base switches already read.</summary>
        public ConfigArguments(BaseConfigArguments baseArguments)
            : this()
        {
            Operation = baseArguments.Operation;
            InstallPath = baseArguments.InstallPath;
            SelectedMainServiceName = baseArguments.SelectedMainServiceName;
        }

        [Option("DSN", HelpText = "ODBC data source of the interface database.")]
        public string DSN { get; set; }

        [Option("DBServerName")]
        public string DBServerName { get; set; }

        [Option("Database")]
        public string Database { get; set; }

        [Option("DBUser")]
        public string Username { get; set; }

        [Option("DBPwd")]
        public string Password { get; set; }

        [Option("RootPath", HelpText = "Folder the installation folder is made in.")]
        public string RootPath { get; set; }

        [Option("BackUpPath")]
        public string BackUpPath { get; set; }

        [Option("ProfileName")]
        public string ProfileName { get; set; }

        [Option("ClientId")]
        public string ClientId { get; set; }

        [Option("DiscoveryServicePort")]
        public int DiscoveryServicePort { get; set; }

        [Option("StartUpType", HelpText = "Start-up type of the main service: Automatic or Manual.")]
        public WindowsServiceStartupType StartUpType { get; set; }

        [Option("ServiceTimeout", HelpText = "Seconds to wait for a service to start or stop.")]
        public int ServiceStartStopTimeout { get; set; }

        [Option("ServiceUser", HelpText = "Account the services run as; LocalSystem when left out.")]
        public string ServiceUser { get; set; }

        [Option("ServicePwd")]
        public string ServicePassword { get; set; }

        [Option("StartVersion")]
        public System.Version StartVersion { get; set; }

        [Option("StartMinorVersion")]
        public double StartMinorVersion { get; set; }

        [Option("UpgradeFromFiveSeven")]
        public bool UpgradeFromFiveSeven { get; set; }

        [Option("FiveSevenConfigFilePath")]
        public string FiveSevenConfigFilePath { get; set; }

        [Option("InstallHIEGateway")]
        public bool ShouldInstallHIEGateway { get; set; }

        [Option("CreateDesktopShortcuts")]
        public bool ShouldCreateDesktopShortcuts { get; set; }

        /// <summary>Worked out from the existing services, not a switch.</summary>
        public int InstanceNumber { get; set; }

        public DatabaseConnectionInfo DatabaseConnection
        {
            get
            {
                return new DatabaseConnectionInfo
                       {
                           DSN = DSN,
                           Server = DBServerName,
                           Database = Database,
                           Username = Username,
                           Password = Password
                       };
            }
        }

        /// <summary>LocalSystem unless a service account is given.</summary>
        public WindowsCredentials WindowsCredentials
        {
            get
            {
                if (string.IsNullOrEmpty(ServiceUser))
                {
                    return new WindowsCredentials();
                }

                return new WindowsCredentials
                       {
                           AccountType = WindowsServiceAccountType.User,
                           UserName = ServiceUser,
                           Password = ServicePassword
                       };
            }
        }

        /// <summary>One "Name=value" line a setting, passwords masked.</summary>
        public override string ToString()
        {
            var text = new StringBuilder();
            Append(text, "Operation", Operation);
            Append(text, "InstallPath", InstallPath);
            Append(text, "ServiceName", SelectedMainServiceName);
            Append(text, "InstanceNumber", InstanceNumber);
            Append(text, "DSN", DSN);
            Append(text, "DBServerName", DBServerName);
            Append(text, "Database", Database);
            Append(text, "DBUser", Username);
            Append(text, "DBPwd", new string('*', (Password ?? string.Empty).Length));
            Append(text, "RootPath", RootPath);
            Append(text, "BackUpPath", BackUpPath);
            Append(text, "ProfileName", ProfileName);
            Append(text, "ClientId", ClientId);
            Append(text, "DiscoveryServicePort", DiscoveryServicePort);
            Append(text, "StartUpType", StartUpType);
            Append(text, "ServiceTimeout", ServiceStartStopTimeout);
            Append(text, "ServiceUser", ServiceUser);
            Append(text, "ServicePwd", new string('*', (ServicePassword ?? string.Empty).Length));
            Append(text, "StartVersion", StartVersion);
            Append(text, "StartMinorVersion", StartMinorVersion);
            Append(text, "UpgradeFromFiveSeven", UpgradeFromFiveSeven);
            Append(text, "FiveSevenConfigFilePath", FiveSevenConfigFilePath);
            Append(text, "InstallHIEGateway", ShouldInstallHIEGateway);
            Append(text, "CreateDesktopShortcuts", ShouldCreateDesktopShortcuts);
            return text.ToString();
        }

        private static void Append(StringBuilder text, string name, object value)
        {
            text.Append(name).Append('=').Append(value).Append(Environment.NewLine);
        }
    }
}
