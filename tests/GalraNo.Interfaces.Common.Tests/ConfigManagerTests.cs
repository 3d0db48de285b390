using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.RosettaMgr;
using Xunit;

namespace GalraNo.Interfaces.Common.Tests
{
    public class ConfigManagerTests : IDisposable
    {
        private readonly string path = Path.Combine(Path.GetTempPath(), "RosettaMgr.Exe." + Guid.NewGuid().ToString("N") + ".Config");

        public void Dispose()
        {
            if (File.Exists(path)) File.Delete(path);
        }

        [Fact]
        public void LoadsAgentsAndDatabaseAndSavesChangesBackKeepingTheRestOfTheFile()
        {
            File.WriteAllText(path,
                "<configuration><appSettings><add key='k' value='v'/></appSettings><rosettaSection>" +
                "<database dsn='RosettaDSN' user='sa' password='pw' server='srv' database='ngprod'/>" +
                "<agents><agent name='Lab In' agentType='HL7 Lab Import' agentClass='DotNetImportAgent' assembly='ItemPool.dll'>" +
                "<options><option name='HL7_Version' value='2.5'/></options></agent>" +
                "<agent name='Ccd Out' agentType='CCD Locked Encounter Export Exchange' agentClass='DotNetExportAgent' assembly='ItemPool.dll'>" +
                "<database dsn='Other' user='u2' password='p2' server='s2' database='d2'/></agent></agents>" +
                "<alertConfig><alertList><alert id='1'><alertType>AgentStoppedAlert</alertType><agentList><agent>Lab In</agent></agentList></alert></alertList></alertConfig>" +
                "</rosettaSection></configuration>");

            var config = new ConfigManager(path);
            config.Load();

            Assert.Equal("RosettaDSN", config.Database.DSN);
            Assert.Equal("sa", config.Database.UserID);
            Assert.Equal(new[] { "Lab In", "Ccd Out" }, config.Agents.Select(a => a.Name));
            Assert.Same(config.Database, config.Agents[0].Database);
            Assert.Equal("Other", config.Agents[1].Database.DSN);
            Assert.Equal("2.5", new Agent(false, config.Agents[0]).Options.OptionValue("hl7_version"));
            Assert.IsType<AgentStoppedAlert>(config.AlertSystemConfiguration.AlertList["1"]);

            Assert.True(config.RemoveAgent(config.Agents[1]));
            config.Database.Password = "new";
            config.Save();

            var reread = new ConfigManager(path);
            Assert.True(reread.LoadConfig());
            Assert.Equal("new", reread.Database.Password);
            Assert.Equal("Lab In", reread.Agents.Single().Name);
            Assert.Equal("2.5", reread.Agents.Single().Options.OptionValue("HL7_Version"));
            Assert.Equal(new[] { "Lab In" }, ((AgentStoppedAlert)reread.AlertSystemConfiguration.AlertList["1"]).Agents);
            Assert.Equal("v", (string)XDocument.Load(path).Root.Element("appSettings").Element("add").Attribute("value"));
        }

        [Fact]
        public void LoadConfigIsFalseForAMissingFileOrOneWithoutARosettaSection()
        {
            Assert.False(new ConfigManager(path).LoadConfig());

            File.WriteAllText(path, "<configuration><appSettings/></configuration>");
            Assert.False(new ConfigManager(path).LoadConfig());
            Assert.Throws<InvalidDataException>(() => new ConfigManager(path).Load());
        }

        [Fact]
        public void AnUnknownAlertTypeIsRejected()
        {
            var element = XElement.Parse("<alertConfig><alertList><alert id='1'><alertType>NoSuchAlert</alertType></alert></alertList></alertConfig>");
            Assert.Throws<FormatException>(() => AlertSystemConfiguration.FromXml(element));
        }

        [Fact]
        public void AgentLevelAlertsFireOnlyForWatchedAgentsInTheMatchingState()
        {
            var stopped = new AgentStoppedAlert();
            stopped.Agents.Add("Lab In");
            var idle = new AgentIdleAlert { IdleMinutes = 30 };
            idle.Agents.Add("Lab In");
            var dsn = new Remoting.DSNSummary("d", "s", "db");

            Assert.True(stopped.Evaluate(new Remoting.AgentSummary("lab in", dsn, false, true)));
            Assert.False(stopped.Evaluate(new Remoting.AgentSummary("Lab In", dsn, true, true)));
            Assert.False(stopped.Evaluate(new Remoting.AgentSummary("Other", dsn, false, true)));

            var running = new Remoting.AgentSummary("Lab In", dsn, true, true) { LastActivity = DateTime.Now.AddMinutes(-31) };
            Assert.True(idle.Evaluate(running));
            running.LastActivity = DateTime.Now;
            Assert.False(idle.Evaluate(running));
        }
    }
}
