/*
 * Runs an unattended install, update or uninstall from command-line arguments and reports the
 * outcome as a DeploymentProcessState. For an install, Execute parses the arguments fully; for an
 * update or uninstall, it reads the existing installation's config file and database. It then asks
 * a factory for the matching process, logs its progress, copies the arguments into a
 * RosettaInstallConfiguration, runs the process and logs a summary. Any failure, whether a null
 * from parsing or an exception, is returned as ErrorExecuting rather than thrown.
 */
using CommandLine;
using log4net.Core;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.RosettaProfile;
using GalraNo.Interfaces.Installation.Core;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process;
using GalraNo.Interfaces.Installation.Process.Install;
using GalraNo.Interfaces.Installation.RosettaConfig;
using GalraNo.Interfaces.Installation.UI;
using GalraNo.Interfaces.Installation.Windows;
using GalraNo.Interfaces.Installation.WindowsService;
using GalraNo.Interfaces.MRI.Helpers;
using GalraNo.Interfaces.MRI.Services;
using GalraNo.Interfaces.RosettaMgr;
using System;
using System.IO;
using System.Linq;
using System.ServiceProcess;
using log4net;

namespace GalraNo.Interfaces.Installation.SilentInstaller
{
    public class SilentInstallManager
    {
        private static readonly log4net.ILog Logger = log4net.LogManager.GetLogger(typeof(SilentInstallManager));

        #region IInstallManager Members

        public DeploymentProcessState Execute(string[] args)
        {
            // This Info-level writer receives the parser's help and error text and is also passed
            // to the process factory, so all of that output lands in the log.
            Log4NetWriter logger = new Log4NetWriter(Logger, Level.Info);

            // try to parse command line into ConfigArguments object passed to install/upgrade processes
            try {

                ConfigArguments configParams = ParseOrLoadConfigArguments(logger, args);
                // Every failure path in ParseOrLoadConfigArguments returns null, including an
                // operation other than Install, Update or Uninstall.
                if (configParams == null )
                {
                    Logger.Error("Unable to parse command line options!");
                    return new DeploymentProcessState() { Status = DeploymentProcessStateStatus.ErrorExecuting };
                }

                Logger.Info("Result of parsed command line switches, combined with static default values are as follows:\n");
                Logger.Info(configParams.ToString());

                // pass the configuration

                DeploymentProcessFactory deploymentProcessFactory = new DeploymentProcessFactory();
                // The factory picks the process from the parsed arguments. Any exception it throws
                // is handled by the catch below.
                BaseProcess silentInstallationProcess = deploymentProcessFactory.GetDeploymentProcess(configParams, logger);

                // The handler is subscribed before LoadConfiguration and Execute, so progress from
                // both is logged. An event with CurrentStateInfo "Copying" and PercentComplete 40
                // is logged as "State: Copying 40% complete."
                silentInstallationProcess.ProgressChanged += (s, e) =>
                {
                    Logger.Info(string.Format("State: {0} {1}% complete.", e.CurrentStateInfo, e.PercentComplete));
                };

                // pass configuration to deploy proccess
                silentInstallationProcess.LoadConfiguration(new RosettaInstallConfiguration
                {
                    ClientId = configParams.ClientId,
                    BackUpPath = configParams.BackUpPath,
                    DatabaseConnection = configParams.DatabaseConnection,
                    FiveSevenConfigFilePath = configParams.FiveSevenConfigFilePath,
                    InstallPath = configParams.InstallPath,
                    InstanceNumber = configParams.InstanceNumber,
                    RootPath = configParams.RootPath,
                    SelectedMainServiceName = configParams.SelectedMainServiceName,
                    ShouldCreateDesktopShortcuts = configParams.ShouldCreateDesktopShortcuts,
                    ShouldInstallHIEGateway = configParams.ShouldInstallHIEGateway,
                    StartConfigMinorVersion = configParams.StartMinorVersion,
                    StartUpType = configParams.StartUpType,
                    StartConfigVersion = configParams.StartVersion,
                    UpgradeFromFiveSeven = configParams.UpgradeFromFiveSeven,
                    WindowsCredentials = configParams.WindowsCredentials,
                    ProfileName = configParams.ProfileName,
                    DiscoveryServicePort = configParams.DiscoveryServicePort,
                    Server = configParams.DBServerName,
                    Username = configParams.Username,
                    Password = configParams.Password,
                    DatabaseName = configParams.Database,
                    // add extras
                    ServiceStartStopTimeout = configParams.ServiceStartStopTimeout, // allow confuigurable timeout in silent install #7847
                    // RoR-723
                    IsSilentInstall = true
                });

                // Execute reports failure through the returned state. Only exceptions thrown out
                // of it reach the catch below.
                DeploymentProcessState result = silentInstallationProcess.Execute();

                Logger.Info(string.Format("Status: {0}", result.Status));
                Logger.Info(string.Format("Installation Summary: {0}", ProcessStateDetailFormatter.GetProcessDetail(result)));

                return result;
            }
            catch (Exception exc)
            {
                // Logging the exception object keeps its type and stack trace in the log, while
                // the caller only sees ErrorExecuting.
                Logger.Error(exc);
                return new DeploymentProcessState() { Status = DeploymentProcessStateStatus.ErrorExecuting };
            }
        }

        /// <summary>
        /// Parses arguments passed to installer, if no arguments to sets uses default.
        /// Parses profiles, database information and instance from arguments and can read that information from actual installation, 
        /// if it exist to pre seed those options with actual data as opposed to defaults
        /// </summary>
        /// <param name="writer"></param>
        /// <param name="args"></param>
        /// <returns></returns>
        private ConfigArguments ParseOrLoadConfigArguments(TextWriter writer, string[] args)
        {
            // parse options that are known, allow all that aren't
            Parser parseBaseOptions = new Parser(cfg => {
                // The first pass reads only the base switches, so switches known only to
                // ConfigArguments are ignored instead of failing this parse.
                cfg.HelpWriter = writer;
                cfg.IgnoreUnknownArguments = true;
            });
            
            BaseConfigArguments baseOptions = new BaseConfigArguments();
            // When parsing fails, the parser writes its own message to the writer, so only a short
            // error is logged here.
            if (!parseBaseOptions.ParseArguments(args, baseOptions))
            {
                Logger.Error("Base parameters parse failed!");
                return null;
            }

            // install or update
            if (baseOptions.Operation == Operation.Install)
            {
                // parse all options in args
                Parser parser = new Parser(cfg => {
                    cfg.HelpWriter = writer;
                    // The second pass is strict: for an install, every argument must be a known
                    // ConfigArguments switch, so a mistyped switch fails the run.
                    cfg.IgnoreUnknownArguments = false;
                });
                ConfigArguments configArgs = new ConfigArguments();
                if (!parser.ParseArguments(args, configArgs))
                {
                    Logger.Error("Parse failed");
                    return null;
                }
                // get instance
                configArgs.InstanceNumber = new InstanceNumberProvider(new DefaultWindowsServiceProvider()).GetNextInstanceNumber(
                    configArgs.DBServerName,
                    configArgs.Database
                    );
                // get main service number
                configArgs.SelectedMainServiceName = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber(
                    configArgs.DBServerName, 
                    configArgs.Database, 
                    configArgs.InstanceNumber);
                // InstanceNumber and SelectedMainServiceName are computed from the server and
                // database and override any values given on the command line. The name depends on
                // the number, so the number is set first.
                return configArgs;

            } else if (baseOptions.Operation == Operation.Uninstall || baseOptions.Operation == Operation.Update)
            {
                // load options from existing installation
                if (string.IsNullOrWhiteSpace(baseOptions.InstallPath) || !Directory.Exists(baseOptions.InstallPath))
                {
                    // Update and uninstall take their settings from the installation at
                    // InstallPath, so a blank or missing folder ends the run.
                    Logger.Error("Please specify InstallPath parameter which points to existing Rosetta installation location.");
                    return null;
                }
                // load rosettamgr config
                ConfigManager existingManager = new ConfigManager(ConfigFileHelper.CreateFullConfigPath(baseOptions.InstallPath));
                // Load must run before Database and Profile are read below.
                existingManager.Load();

                // Without a Database section there is nothing to connect to, so null is returned
                // rather than continuing with empty values.
                if (existingManager.Database == null)
                {
                    Logger.Error("Could not find database connection information in the RosettaMgr.exe.config file at location specified by 'InstallPath' option.");
                    return null;
                }
                // extract database info
                DatabaseConnectionInfo dbinfo = new DatabaseConnectionInfo
                {
                    DSN = existingManager.Database.DSN,
                    Server = existingManager.Database.Server,
                    Database = existingManager.Database.DatabaseName,
                    Username = existingManager.Database.UserID,
                    Password = existingManager.Database.Password
                };

                // extract database connection parameters
                ConfigOptionsRepository dbRepo = new ConfigOptionsRepository { DatabaseConnection = dbinfo, AppName = "NGSHARE", InstanceName = "GalraNoShare.WindowsService" };

                // only look up APPNAME and INSTANCENAME for main service (22) if it is not specified
                if (String.IsNullOrEmpty(baseOptions.SelectedMainServiceName))
                {
                    // get instance
                    Tuple<bool, string> instanceName = dbRepo.GetOptionValue("RosettaMainServiceName");
                    // The main service name is read from the database, through the repository
                    // built above, only when the command line gave none. GetOptionValue signals a
                    // missing option by returning false in Item1.
                    if (!instanceName.Item1) {
                        Logger.Error("Could not find Rosetta main service name option in the database. Try to re-run installer with 'ServiceName' option specified.");
                        return null;
                    }
                    // The name is written back onto baseOptions so the ConfigArguments copy below
                    // carries it, and the instance number is derived from it.
                    baseOptions.SelectedMainServiceName = instanceName.Item2;
                }

                // extract instance (service) name parameters
                ConfigArguments configArguments = new ConfigArguments(baseOptions)
                {
                    // db connection info
                    DSN = existingManager.Database.DSN,
                    DBServerName = existingManager.Database.Server,
                    Database = existingManager.Database.DatabaseName,
                    Username = existingManager.Database.UserID,
                    Password = existingManager.Database.Password,
                    // get profile
                    ProfileName = existingManager.Profile,
                    // get instance number
                    InstanceNumber = Convert.ToInt32(RosettaServiceNameHelper.GetInstanceNumberFromMainServiceName(baseOptions.SelectedMainServiceName)),
                };

                // The database fields, profile and instance number come from the existing
                // installation and replace whatever the copy from baseOptions held. InstanceNumber
                // is parsed from the main service name, and if the conversion throws, the
                // exception reaches the catch in Execute.
                return configArguments;
            }

            // Reached for any operation other than Install, Update or Uninstall.
            return null; 
        }
        #endregion

    }
}
