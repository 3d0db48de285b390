/*
 * Installer wizard step that lets the user pick a DSN, validates it and writes the connection,
 * instance number and install path into the shared configuration. LoadProcessState keeps the
 * configuration and, when upgrading, limits the DSN list to databases named in the legacy config
 * file. It refreshes that list only once the control has loaded. ValidateUserInput checks the
 * selection, then the credentials, then the database version. SaveProcessState sets the connection
 * before the instance number and both before the install path, because each step reads what the
 * one before it wrote.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.UI;
using GalraNo.Interfaces.RosettaMgr;
using static GalraNo.Interfaces.RosettaMgr.ConfigManager;

namespace GalraNo.Interfaces.Installation.UI
{
    public partial class DatabaseSelectionControl : UserControl, IInstallationStepControl
    {
        private RosettaInstallConfiguration Configuration { get; set; }
        private ILegacyConfigDatabaseListProvider DSNListProvider { get; set; }
        private IDatabaseVersionChecker DBVersionChecker { get; set; }
        /// <summary>
        /// Set by the Load event; until then, RefreshDSNList skips refreshing the dsn control.
        /// </summary>
        private bool ControlIsLoaded { get; set; }

        public DatabaseSelectionControl(ILegacyConfigDatabaseListProvider legacyConfigDatabaseListProvider,
                                        IDatabaseVersionChecker dbVersionChecker)
        {
            // InitializeComponent runs before the null checks, so the designer controls exist even
            // when the constructor then throws.
            InitializeComponent();

            if (legacyConfigDatabaseListProvider == null)
                throw new ArgumentNullException("LegacyConfigDatabaseListProvider");

            if (dbVersionChecker == null)
                throw new ArgumentNullException("DatabaseVersionChecker");

            DSNListProvider = legacyConfigDatabaseListProvider;
            DBVersionChecker = dbVersionChecker;
        }

        public void LoadProcessState(DeploymentProcessState state)
        {
            Configuration = state.Configuration;
            // The filter is null when not upgrading, as GetDSNFilterList returns null in that
            // case.
            dsnControl.Filter = GetDSNFilterList();
            RefreshDSNList();
        }

        public void SaveProcessState(DeploymentProcessState state)
        {
            state.Configuration.DatabaseConnection = DatabaseHelper.GetConnectionInfoFromDatabaseInfo(GetSelectedDatabase());
            // The instance number is looked up by the server and database of the connection saved
            // on the line above.
            state.Configuration.InstanceNumber = GetInstanceNumber(state.Configuration);
            state.Configuration.InstallPath = BuildInstallPath(state.Configuration);
        }

        private string BuildInstallPath(RosettaInstallConfiguration configuration)
        {
            // The server comes from the parameter, but the database and instance number come from
            // the Configuration property that LoadProcessState stored, so LoadProcessState must
            // have run first.
            var instanceName = MRI.Helpers.RosettaServiceNameHelper.GetEnvironmentStringFromDatabaseServerAndNumber(configuration.DatabaseConnection.Server,
                                                                                                                    Configuration.DatabaseConnection.Database,
                                                                                                                    Configuration.InstanceNumber);
            // The instance name becomes a subfolder of RootPath, e.g. root R and name N give R\N.
            return System.IO.Path.Combine(configuration.RootPath, instanceName);
        }

        private int GetInstanceNumber(RosettaInstallConfiguration config)
        {
            // Asks for the next free number for this server and database pair, through a provider
            // built on the Windows service provider.
            var instanceNumberProvider = new InstanceNumberProvider(new MRI.Services.DefaultWindowsServiceProvider());
            return instanceNumberProvider.GetNextInstanceNumber(config.DatabaseConnection.Server, config.DatabaseConnection.Database);
        }

        public ValidationResult ValidateUserInput()
        {
            var selectedDatabase = GetSelectedDatabase();
            // The version check is reached only after a DSN is selected and the credentials pass,
            // so it never runs without a selected database.
            if(selectedDatabase == null)
            {
                return new ValidationResult()
                {
                    Valid = false,
                    Error = "No DSN selected. Please select a DSN."
                };
            }

            if(!dsnControl.IsValidSelection())
            {
                return new ValidationResult()
                {
                    Valid = false,
                    Error = "Please provide a valid User ID and Password."
                };
            }

            if (!CheckDatabaseVersionIsUpToDate())
            {
                return new ValidationResult()
                {
                    Valid = false,
                    Error = "The specified Database version is incompatible with Rosetta. Please update it or choose a different DSN."
                };
            }

            return new ValidationResult(){ Valid = true };
        }

        /// <summary>
        /// Back and Next are always enabled for this step.
        /// </summary>
        public bool GetEnableBack()
        {
            return true;
        }

        public bool GetEnableNext()
        {
            return true;
        }

        public void Cancel()
        {
        }

        public event EventHandler StepCompleted;

        private DatabaseInfo GetSelectedDatabase()
        {
            return dsnControl.Database;
        }

        private void DatabaseSelectionControl_Load(object sender, EventArgs e)
        {
            ControlIsLoaded = true;
        }

        private ReadOnlyCollection<string> GetDSNFilterList()
        {
            // Only an upgrade from five-seven reads the legacy config at FiveSevenConfigFilePath;
            // otherwise no filter is set.
            if (Configuration.UpgradeFromFiveSeven)
                return GetDSNsFromLegacyConfig().AsReadOnly();

            return null;
        }

        private List<string> GetDSNsFromLegacyConfig()
        {
            return DSNListProvider.GetDatabaseList(Configuration.FiveSevenConfigFilePath);
        }

        private void RefreshDSNList()
        {
            // Before the Load event, the refresh is skipped.
            if (ControlIsLoaded)
                dsnControl.RefreshDSNList();
        }

        private bool CheckDatabaseVersionIsUpToDate()
        {
            // Uses the same conversion as SaveProcessState, so the version is checked on exactly
            // the connection that will be saved.
            var databaseConnection = DatabaseHelper.GetConnectionInfoFromDatabaseInfo(GetSelectedDatabase());
            return DBVersionChecker.CheckVersionIsUpToDate(databaseConnection);
        }
    }
}
