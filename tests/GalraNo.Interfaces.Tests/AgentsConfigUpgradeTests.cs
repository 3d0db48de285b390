using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.AgentsConfigUpgrade;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;
using Xunit;

namespace GalraNo.Interfaces.Tests
{
    /// <summary>
    /// 203: the agents configuration upgrade rewrites RosettaMgr.Exe.Config version by version and
    /// the agents' options in their database (local PostgreSQL of db/setup.sh, DSN Interface58UD2).
    /// </summary>
    public class AgentsConfigUpgradeTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";

        private readonly string path = Path.Combine(Path.GetTempPath(), "RosettaMgr.Exe." + Guid.NewGuid().ToString("N") + ".Config");
        private readonly string ccdAgent = "Ccd Out " + Guid.NewGuid().ToString("N").Substring(0, 8);
        private readonly string labAgent = "Lab In " + Guid.NewGuid().ToString("N").Substring(0, 8);

        public void Dispose()
        {
            if (File.Exists(path)) File.Delete(path);
            using (DatabaseClient client = Open())
            {
                foreach (string name in new[] { ccdAgent, labAgent })
                {
                    client.ExecuteNonQuery("DELETE FROM configuration_options WHERE instance_name = @n", new SmartParam("@n", name));
                    client.ExecuteNonQuery("DELETE FROM intrf_interface_ids WHERE interface_name = @n", new SmartParam("@n", name));
                }
            }
        }

        private static DatabaseClient Open()
        {
            return new DatabaseClient(new InstanceMgr("RosettaMgr"), Dsn, User, Password);
        }

        private void WriteConfig(string minorVersion, string alertType)
        {
            XElement alert = new XElement("alert", new XAttribute("id", "1"));
            if (alertType != null) alert.Add(new XElement("alertType", alertType));
            new XDocument(new XElement("configuration",
                new XElement("appSettings", new XElement("add", new XAttribute("key", "k"), new XAttribute("value", "v"))),
                new XElement("rosettaSection", new XAttribute("version", "5.8.2"), new XAttribute("minorVersion", minorVersion),
                    new XElement("database", new XAttribute("dsn", Dsn), new XAttribute("user", User), new XAttribute("password", Password),
                        new XAttribute("server", "127.0.0.1"), new XAttribute("database", "interface58ud2")),
                    new XElement("agents",
                        new XElement("agent", new XAttribute("name", ccdAgent), new XAttribute("agentType", "CCD Export File"),
                            new XAttribute("agentClass", "DotNetExportAgent"), new XAttribute("assembly", "ItemPool.dll")),
                        new XElement("agent", new XAttribute("name", labAgent), new XAttribute("agentType", "Lab File Import Agent"),
                            new XAttribute("agentClass", "DotNetImportAgent"), new XAttribute("assembly", "ItemPool.dll"))),
                    new XElement("alertConfig", new XElement("alertList", alert))))).Save(path);
        }

        private static XElement Database()
        {
            return new XElement("database", new XAttribute("dsn", Dsn), new XAttribute("user", User), new XAttribute("password", Password),
                new XAttribute("server", "127.0.0.1"), new XAttribute("database", "interface58ud2"));
        }

        private static XElement Agent(string name, string agentType, XElement database = null)
        {
            return new XElement("agent", new XAttribute("name", name), new XAttribute("agentType", agentType),
                new XAttribute("agentClass", "DotNetExportAgent"), new XAttribute("assembly", "ItemPool.dll"), database);
        }

        // A configuration of the given database and agents, named to the work units as the upgrade names it.
        private XDocument WriteAgentsConfig(XElement database, params XElement[] agents)
        {
            new XDocument(new XElement("configuration",
                new XElement("rosettaSection", new XAttribute("version", "5.7"), new XAttribute("minorVersion", "0"),
                    database, new XElement("agents", agents)))).Save(path);
            ConfigFilePath.Instance.FilePath = path;
            return XDocument.Load(path);
        }

        private string Option(string agent, string key)
        {
            using (DatabaseClient client = Open())
            {
                return client.ExecuteSmartValue("SELECT option_value FROM configuration_options WHERE instance_name = @n AND key_name = @k",
                    new SmartParam("@n", agent), new SmartParam("@k", key)).GetString();
            }
        }

        [Fact]
        public void Upgrade_from_5_8_2_0_8_fills_the_agent_alerts_and_the_agents_new_options_and_stamps_1_2()
        {
            WriteConfig("0.8", "AgentStoppedAlert");
            using (DatabaseClient client = Open())
            {
                client.ExecuteNonQuery("INSERT INTO intrf_interface_ids (interface_name, agent_type) VALUES (@n, 'CCD Export File')", new SmartParam("@n", ccdAgent));
                client.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES ('Rosetta Interface Engine', @n, 'External_System_Name', '{[Hub]}')", new SmartParam("@n", ccdAgent));
                client.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES ('Rosetta Interface Engine', @n, 'Use_Location_Xref', 'Yes')", new SmartParam("@n", labAgent));
            }

            UpgradeResult result = new AgentsConfigUpgradeMgr(path, null).Upgrade();

            Assert.Equal(UpgradeResult.UpgradeResultStatus.Success, result.Status);
            XElement section = XDocument.Load(path).Root.Element("rosettaSection");
            Assert.Equal("5.8.2", (string)section.Attribute("version"));
            Assert.Equal("1.2", (string)section.Attribute("minorVersion"));
            Assert.Equal(new[] { ccdAgent, labAgent },
                section.Element("alertConfig").Element("alertList").Element("alert").Element("agentList").Elements("agent").Select(a => a.Value));
            Assert.Equal("v", (string)XDocument.Load(path).Root.Element("appSettings").Element("add").Attribute("value"));
            Assert.Equal("Yes", Option(ccdAgent, "Include_Patient_Diagnosis_In_Problems_Section"));
            Assert.Equal("No", Option(ccdAgent, "Include_ClinicalGuidelines_In_PlanofCare"));
            Assert.Equal("{[External Location ID]}", Option(labAgent, "Location_ID_Option"));
            Assert.Equal(string.Empty, Option(labAgent, "Use_Location_Xref"));
        }

        [Fact]
        public void An_alert_without_its_type_fails_the_run_at_that_unit()
        {
            WriteConfig("0.8", null);

            UpgradeResult result = new AgentsConfigUpgradeMgr(path, null).Upgrade();

            Assert.Equal(UpgradeResult.UpgradeResultStatus.Failure, result.Status);
            Assert.Equal(ActivityIndicator.Error, result.UpgradeActivities.First().ActivityIndicator);
            Assert.Equal("0.9", (string)XDocument.Load(path).Root.Element("rosettaSection").Attribute("minorVersion"));
            Assert.Equal(string.Empty, Option(ccdAgent, "Include_ClinicalGuidelines_In_PlanofCare"));
        }

        [Fact]
        public void A_file_at_the_last_version_is_left_as_it_is()
        {
            WriteConfig("1.2", "AgentStoppedAlert");
            string before = File.ReadAllText(path);

            UpgradeResult result = new AgentsConfigUpgradeMgr(path, null).Upgrade();

            Assert.Equal(UpgradeResult.UpgradeResultStatus.None, result.Status);
            Assert.Empty(result.UpgradeActivities);
            Assert.Equal(before, File.ReadAllText(path));
        }

        // The program re-run beside a file already at the last version writes (and opens) no report.
        [Fact]
        public void The_program_rerun_on_an_up_to_date_file_writes_no_report()
        {
            string dir = Path.Combine(Path.GetTempPath(), "agents-config-upgrade-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                string exe = typeof(AgentsConfigUpgradeMgr).Assembly.Location;
                File.Copy(exe, Path.Combine(dir, Path.GetFileName(exe)));
                WriteConfig("1.2", "AgentStoppedAlert");
                File.Copy(path, Path.Combine(dir, ConfigFilePath.ConfigFileName));
                string before = File.ReadAllText(path);

                var start = new System.Diagnostics.ProcessStartInfo("mono", "\"" + Path.Combine(dir, Path.GetFileName(exe)) + "\"")
                {
                    WorkingDirectory = dir,
                    UseShellExecute = false
                };
                start.EnvironmentVariables["MONO_PATH"] = Path.GetDirectoryName(exe);
                start.EnvironmentVariables["MONO_IOMAP"] = "all";
                using (var program = System.Diagnostics.Process.Start(start))
                {
                    bool ended = program.WaitForExit(30000);
                    if (!ended) program.Kill();
                    Assert.True(ended, "the program did not end (a report opened or a message shown)");
                    Assert.Equal(0, program.ExitCode);
                }

                Assert.Empty(Directory.GetFiles(dir, "AgentConfigUpgradeReport*.htm"));
                Assert.Equal(before, File.ReadAllText(Path.Combine(dir, ConfigFilePath.ConfigFileName)));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void Single_database_conversion_takes_the_one_dsn_when_the_first_agent_names_none()
        {
            XDocument document = WriteAgentsConfig(null, Agent(ccdAgent, "CCD Export File"), Agent(labAgent, "Lab File Import Agent", Database()));

            UpgradeActivity activity = new WorkUnit0001().ExecuteWorkUnit(document);

            Assert.Equal(ActivityIndicator.Success, activity.ActivityIndicator);
            Assert.Equal(Dsn, (string)XDocument.Load(path).Root.Element("rosettaSection").Element("database").Attribute("dsn"));
        }

        [Fact]
        public void Consent_field_of_an_nyc_immunization_export_agent_is_upgraded()
        {
            XDocument document = WriteAgentsConfig(Database(), Agent(ccdAgent, "NYC Immunization Export Agent"));
            using (DatabaseClient client = Open())
            {
                client.ExecuteNonQuery("INSERT INTO intrf_interface_ids (interface_name, agent_type) VALUES (@n, @t)", new SmartParam("@n", ccdAgent), new SmartParam("@t", "NYC Immunization Export Agent"));
                foreach (string[] option in new[] { new[] { "IMM_USE_CONSENT_OPTIONS", "No" }, new[] { "IMM_CONSENT_FIELD", "{[ConsentFieldName=consent]}" } })
                    client.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@a, @n, @k, @v)",
                        new SmartParam("@a", "Rosetta Interface Engine"), new SmartParam("@n", ccdAgent), new SmartParam("@k", option[0]), new SmartParam("@v", option[1]));
            }

            UpgradeActivity activity = new WorkUnit0009().ExecuteWorkUnit(document);

            Assert.Equal(ActivityIndicator.Success, activity.ActivityIndicator);
            Assert.Equal("{[ConsetTableName=]}{[ConsentFieldName=]}{[ConsentEffectiveDateField=]}{[PublicityFieldName=]}{[PublicityCodeEffectiveDateField=]}",
                Option(ccdAgent, "IMM_CONSENT_FIELD"));
        }

        [Fact]
        public void Name_type_codes_of_an_agent_with_its_options_under_two_app_names_are_added_once()
        {
            XDocument document = WriteAgentsConfig(Database(), Agent(labAgent, "Lab File Import Agent"));
            using (DatabaseClient client = Open())
            {
                foreach (string app in new[] { "Rosetta Interface Engine", "Rosetta Agent" })
                    client.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@a, @n, @k, @v)",
                        new SmartParam("@a", app), new SmartParam("@n", labAgent), new SmartParam("@k", "PATIENT_NAME_TYPE"), new SmartParam("@v", "L"));
            }

            UpgradeActivity activity = new WorkUnit0010().ExecuteWorkUnit(document);

            Assert.Equal(ActivityIndicator.Success, activity.ActivityIndicator);
            Assert.Equal("{[PatientName=L]}{[NextOfKinName=L]}{[OrderEnteredBy=L]}{[OrderingProvider=L]}{[InsuredsName=L]}{[GuarantorsName=L]}{[MothersMaidenName=]}",
                Option(labAgent, "NAME_TYPE_CODE_STRINGS"));
        }

        [Fact]
        public void A_missing_config_file_is_refused()
        {
            Assert.Throws<ArgumentException>(() => new AgentsConfigUpgradeMgr(path, null));
        }
    }
}
