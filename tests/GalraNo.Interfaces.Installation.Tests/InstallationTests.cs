using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Installation.CommandLine;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.UI.Workflow;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem.Uninstall;
using GalraNo.Interfaces.Installation.FileSystem.Update;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Install;
using GalraNo.Interfaces.Installation.Process.Uninstall;
using GalraNo.Interfaces.Installation.Process.Update;
using GalraNo.Interfaces.Installation.RosettaConfig;
using GalraNo.Interfaces.Installation.SilentInstaller;
using GalraNo.Interfaces.Installation.UI;
using GalraNo.Interfaces.Installation.UI.Update;
using GalraNo.Interfaces.Installation.UI.Workflow;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.Interfaces.Installation.Tests
{
    /// <summary>
    /// The interface engine's installer (172): its install, update and uninstall steps on a folder,
    /// its silent mode, and its update wizard.
    /// </summary>
    public class InstallationTests : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "inst-" + Guid.NewGuid().ToString("N"));

        public InstallationTests() { Directory.CreateDirectory(m_Dir); }

        public void Dispose() { try { Directory.Delete(m_Dir, true); } catch { } }

        /// <summary>An installed folder: its manifest, one program file and its configuration file.</summary>
        private string MakeInstallation(string name)
        {
            string path = Path.Combine(m_Dir, name);
            Directory.CreateDirectory(path);
            File.WriteAllLines(Path.Combine(path, "RosettaManifest.txt"), new[] { "Agent.dll", ConfigFileHelper.RosettaManagerConfigFilename });
            File.WriteAllText(Path.Combine(path, "Agent.dll"), "version 1");
            new RosettaConfigRepository(new FileSystemManager()).CreateRosettaConfig(ConfigFileHelper.CreateFullConfigPath(path));
            return path;
        }

        [Fact]
        public void Install_MakesTheFolderAndABlankConfiguration_AndRevertTakesThemAway()
        {
            var fileSystem = new FileSystemManager();
            var configuration = new RosettaInstallConfiguration { InstallPath = Path.Combine(m_Dir, "srv.db.1") };
            var directory = new InstallDirectoryComponent(fileSystem);
            var config = new CreateBlankConfigFileComponent(new RosettaConfigRepository(fileSystem), new RosettaConfigLogArchiveRepository(fileSystem));
            directory.LoadConfiguration(configuration);
            config.LoadConfiguration(configuration);

            Assert.Equal(OperationStatus.Success, directory.Execute().Status);
            Assert.Equal(OperationStatus.Success, config.Execute().Status);

            string configPath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);
            XElement general = XDocument.Load(configPath).Root.Element("rosettaSection").Element("general");
            Assert.Equal(LogFileHelper.CreateFullArchivePath(configuration.InstallPath), (string)general.Attribute("logArchiveDirectory"));

            config.Revert();
            directory.Revert();
            Assert.False(Directory.Exists(configuration.InstallPath));
        }

        /// <summary>
        /// Without the package's manifest beside the installer the file step fails (and so does its
        /// own undo); the steps before it are undone, the new folder with them.
        /// </summary>
        [Fact]
        public void InstallProcess_WithoutThePackageManifest_FailsAndRemovesTheNewFolder()
        {
            var configuration = new RosettaInstallConfiguration { InstallPath = Path.Combine(m_Dir, "srv.db.2") };
            var process = new InstallProcess();
            process.LoadConfiguration(configuration);

            DeploymentProcessState state = process.Execute();

            Assert.Equal(DeploymentProcessStateStatus.ErrorExecutingAndUndoingChanges, state.Status);
            Assert.Contains("RosettaManifest.txt", state.Log[0]);
            Assert.False(Directory.Exists(configuration.InstallPath));
        }

        [Fact]
        public void Update_BacksUpTheInstalledFilesButNotTheConfiguration_AndRevertPutsThemBack()
        {
            string installPath = MakeInstallation("srv.db.3");
            var configuration = new RosettaInstallConfiguration { InstallPath = installPath, BackUpPath = Path.Combine(m_Dir, "Backup") };
            var fileSystem = new FileSystemManager();
            var backUp = new UpdateBackUpComponent(fileSystem, new UpdateFileListCopierFactory(fileSystem));
            backUp.LoadConfiguration(configuration);

            Assert.Equal(OperationStatus.Success, backUp.Execute().Status);
            Assert.Equal("version 1", File.ReadAllText(Path.Combine(configuration.BackUpPath, "Agent.dll")));
            Assert.False(File.Exists(ConfigFileHelper.CreateFullConfigPath(configuration.BackUpPath)));

            File.WriteAllText(Path.Combine(installPath, "Agent.dll"), "version 2");
            Assert.Equal(OperationStatus.Success, backUp.Revert().Status);
            Assert.Equal("version 1", File.ReadAllText(Path.Combine(installPath, "Agent.dll")));
        }

        [Fact]
        public void Uninstall_DeletesTheManifestFilesAndKeepsTheConfiguration()
        {
            string installPath = MakeInstallation("srv.db.4");
            var delete = new UninstallDeleteFileComponent(new FileListDeleterFactory(new FileSystemManager(), new UninstallFileListProviderFactory()));
            delete.LoadConfiguration(new RosettaInstallConfiguration { InstallPath = installPath });

            Assert.Equal(OperationStatus.Success, delete.Execute().Status);

            Assert.False(File.Exists(Path.Combine(installPath, "Agent.dll")));
            Assert.True(File.Exists(ConfigFileHelper.CreateFullConfigPath(installPath)));
        }

        /// <summary>
        /// A silent uninstall reads the installation's configuration, closes its applications and stops
        /// at the first service it cannot stop (none of this name exists), deleting nothing.
        /// </summary>
        [Fact]
        public void SilentUninstall_OfAnInstallationWhoseServicesCannotBeStopped_FailsBeforeDeletingAnything()
        {
            string installPath = MakeInstallation("srv.db.5");
            string configPath = ConfigFileHelper.CreateFullConfigPath(installPath);
            var manager = new GalraNo.Interfaces.RosettaMgr.ConfigManager(configPath);
            manager.Load();
            manager.Database = new GalraNo.Interfaces.RosettaMgr.ConfigManager.DatabaseInfo("Interface58UD2", "testuser", "x", "srv", "db");
            manager.Save();

            DeploymentProcessState state = new SilentInstallManager().Execute(new[]
            {
                "--Operation=Uninstall", "--InstallPath=" + installPath, "--ServiceName=srv.db.5.RosettaService"
            });

            Assert.Equal(DeploymentProcessStateStatus.ErrorExecuting, state.Status);
            Assert.Contains(state.Log, l => l.StartsWith("Stopping srv.db.5.RosettaService failed."));
            Assert.True(File.Exists(Path.Combine(installPath, "Agent.dll")));
        }

        /// <summary>
        /// Without --ServiceName a silent uninstall takes the main service from the installation's
        /// database (option RosettaMainServiceName of NGSHARE / GalraNoShare.WindowsService), and
        /// refuses to run when the database has none.
        /// </summary>
        [Fact]
        public void SilentUninstall_WithoutServiceName_TakesTheServiceFromTheDatabase_OrRefusesToRun()
        {
            string installPath = MakeInstallation("srv.db.6");
            var manager = new GalraNo.Interfaces.RosettaMgr.ConfigManager(ConfigFileHelper.CreateFullConfigPath(installPath));
            manager.Load();
            manager.Database = new GalraNo.Interfaces.RosettaMgr.ConfigManager.DatabaseInfo(Dsn, DbUser, DbPassword, "127.0.0.1", "interface58ud2");
            manager.Save();
            string[] args = { "--Operation=Uninstall", "--InstallPath=" + installPath };

            DeleteMainServiceOption();
            DeploymentProcessState refused = new SilentInstallManager().Execute(args);
            Assert.Equal(DeploymentProcessStateStatus.ErrorExecuting, refused.Status);
            Assert.Empty(refused.Log);

            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.Interfaces.Installation.Tests"), Dsn, DbUser, DbPassword))
            {
                db.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, @key, @value)",
                    new SmartParam("@app", "NGSHARE"), new SmartParam("@instance", "GalraNoShare.WindowsService"),
                    new SmartParam("@key", "RosettaMainServiceName"), new SmartParam("@value", "srv.db.6.RosettaService"));
            }
            try
            {
                DeploymentProcessState ran = new SilentInstallManager().Execute(args);
                Assert.Contains(ran.Log, l => l.StartsWith("Stopping srv.db.6.RosettaService failed."));
            }
            finally
            {
                DeleteMainServiceOption();
            }
        }

        /// <summary>
        /// An installation script runs batch by batch in one transaction on the SQL Server database: a
        /// batch headed by a comment still runs, and a failing batch stops the script and takes back what
        /// the batches before it did.
        /// </summary>
        [Fact]
        public void SqlScript_RunsBatchesHeadedByAComment_AndRollsBackWhenABatchFails()
        {
            var database = new DatabaseConnectionInfo { DSN = "NGProd", Username = DbUser, Password = DbPassword };
            DropScriptProbe();
            try
            {
                Assert.ThrowsAny<Exception>(() => SqlScriptHelper.ExecuteSqlScript(database,
                    "-- Probe table\nCREATE TABLE inst_script_probe (x int)\nGO\nSELECT x FROM inst_script_missing\n"));
                Assert.False(ScriptProbeExists());

                SqlScriptHelper.ExecuteSqlScript(database, "-- Probe table\nCREATE TABLE inst_script_probe (x int)\n");
                Assert.True(ScriptProbeExists());
            }
            finally
            {
                DropScriptProbe();
            }
        }

        private static bool ScriptProbeExists()
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.Interfaces.Installation.Tests"), Dsn, DbUser, DbPassword))
                return db.ExecuteScalar("SELECT count(*) FROM information_schema.tables WHERE table_name = @t", new SmartParam("@t", "inst_script_probe")) > 0;
        }

        private static void DropScriptProbe()
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.Interfaces.Installation.Tests"), Dsn, DbUser, DbPassword))
                db.ExecuteNonQuery("DROP TABLE IF EXISTS inst_script_probe");
        }

        // The local database that db/setup.sh makes.
        private const string Dsn = "Interface58UD2";
        private const string DbUser = "testuser";
        private const string DbPassword = "<password>";

        private static void DeleteMainServiceOption()
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.Interfaces.Installation.Tests"), Dsn, DbUser, DbPassword))
            {
                db.ExecuteNonQuery("DELETE FROM configuration_options WHERE app_name = @app AND instance_name = @instance AND key_name = @key",
                    new SmartParam("@app", "NGSHARE"), new SmartParam("@instance", "GalraNoShare.WindowsService"), new SmartParam("@key", "RosettaMainServiceName"));
            }
        }

        [Fact]
        public void GatewaySetupArguments_CarryTheBackUpPathWithoutSpaces()
        {
            Assert.Equal("environment=Prod installmode=update configBackUp=/My*Backup/a",
                HIECommandLineHelper.CreateCommandLineArguments("Prod", HIEInstallMode.Update, "/My Backup/a"));
            Assert.Equal("environment=Prod installmode=uninstall configBackUp=None",
                HIECommandLineHelper.CreateCommandLineArguments("Prod", HIEInstallMode.Uninstall, string.Empty));
        }

        /// <summary>Runs a call on an STA thread, as a screen does.</summary>
        private static void OnScreen(Action call)
        {
            Exception error = null;
            var thread = new Thread(() =>
            {
                try { call(); }
                catch (Exception ex) { error = ex; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null) throw new Exception("On screen: " + error.Message, error);
        }

        /// <summary>The update wizard opens on its introduction and does not leave the installation screen without a choice.</summary>
        [Fact]
        public void UpdateWizard_OpensOnTheIntroduction_AndNeedsAnInstallationChosen()
        {
            OnScreen(() =>
            {
                using (var form = new MainForm(new CommandLineResult()))
                {
                    form.Show();
                    Application.DoEvents();
                    Assert.Contains(Descendants(form), c => c is UpdateIntroControl);
                    form.Close();
                }

                var workflow = new UpdateWorkflow();
                workflow.Initialize();
                Assert.IsType<UpdateIntroControl>(workflow.GetCurrentControl());
                Assert.False(workflow.GetEnableBack());

                Assert.Equal(MoveStatus.Success, workflow.MoveNext().Status);
                Assert.IsType<RosettaServiceSelectionControl>(workflow.GetCurrentControl());

                MoveResult result = workflow.MoveNext();
                Assert.Equal(MoveStatus.Failed, result.Status);
                Assert.Equal("No installation selected. Please select one.", result.Error);
                Assert.IsType<RosettaServiceSelectionControl>(workflow.GetCurrentControl());
            });
        }

        private static System.Collections.Generic.IEnumerable<Control> Descendants(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (Control grandChild in Descendants(child)) yield return grandChild;
            }
        }
    }
}
