/*
 * Tests that the agent-level alert work unit edits an XML configuration only when both alerts and
 * agents exist. Every test here expects version 5.8 and NoChanges to be reported. Each test builds
 * a config from RosettaConfigHelper, runs ExecuteWorkUnit on the shared config field and then
 * inspects it. The no-op tests compare serialized text against a second, identical skeleton to
 * show the document was left as it was. The main test finds alerts by name through
 * GetAlertNodeWithName and checks whether an agentList child was added.
 */
using System.Linq;
using NUnit.Framework;
using System.Xml.Linq;
using System.Xml.XPath;


using System;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

using Helpers=GalraNo.Interfaces.UnitTest.Helpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
	[TestFixture]
	public class TestAgentLevelAlertWorkUnit
	{
		AgentLevelAlertWorkUnit sut;
		XDocument config;

		[SetUp]
		public void SetUp()
		{
			// A new work unit and an empty document for each test keep one test's edits from
			// reaching the next; each test then replaces config with its own skeleton.
			sut = new AgentLevelAlertWorkUnit();
			config = new XDocument();
		}

		[Test]
		public void Test_Execute_Does_Nothing_When_No_Agents_Exist_In_Config()
		{
			// A second, separately built skeleton is the reference copy, since config itself is
			// passed to ExecuteWorkUnit and could be changed in place.
			var cfgSkeleton = RosettaConfigHelper.CreateConfigSkeletonWithAlertsAndNoAgents();
			config = RosettaConfigHelper.CreateConfigSkeletonWithAlertsAndNoAgents();

			var upgradeActivity = sut.ExecuteWorkUnit(config);

			Assert.AreEqual(upgradeActivity.ActivityIndicator, Hie.Configuration.ActivityIndicator.NoChanges);
			Assert.AreEqual(upgradeActivity.UpgradeVersion.ToString(), "5.8");
			Assert.AreEqual(cfgSkeleton.ToString(), config.ToString());
		}

		[Test]
		public void Test_Execute_Does_Nothing_When_No_Alerts_Exist_In_Config()
		{
			var cfgSkeleton = RosettaConfigHelper.CreateConfigSkeletonWithAgentsAndNoAlerts();
			config = RosettaConfigHelper.CreateConfigSkeletonWithAgentsAndNoAlerts();

			var upgradeActivity = sut.ExecuteWorkUnit(config);

			Assert.AreEqual(upgradeActivity.ActivityIndicator, Hie.Configuration.ActivityIndicator.NoChanges);
			Assert.AreEqual(upgradeActivity.UpgradeVersion.ToString(), "5.8");
			Assert.AreEqual(cfgSkeleton.ToString(), config.ToString());
		}

		[Test]
		public void Test_Execute_When_Alerts_And_Agents_Exist_In_Config()
		{
			config = RosettaConfigHelper.CreateConfigSkeletonWithAgentsAndAlerts();

			var upgradeActivity = sut.ExecuteWorkUnit(config);

			Assert.AreEqual(upgradeActivity.ActivityIndicator, Hie.Configuration.ActivityIndicator.NoChanges);
			Assert.AreEqual(upgradeActivity.UpgradeVersion.ToString(), "5.8");
			// The first four alerts must gain the same three-agent list, and the last four must
			// stay without one.
			TestAgentListExistsForAlert("MyAgentIdle");
			TestAgentListExistsForAlert("NewAgentStart");
			TestAgentListExistsForAlert("NewAgentStop");
			TestAgentListExistsForAlert("NewThreshold");
			TestAgentListDoesntExistForAlert("NewDailyStatus");
			TestAgentListDoesntExistForAlert("NewServiceStart");
			TestAgentListDoesntExistForAlert("Userstoop");
			TestAgentListDoesntExistForAlert("NewServiceStop");
		}

		private void TestAgentListExistsForAlert(string alertName)
		{
			var alertNode = GetAlertNodeWithName(alertName);
			var resultAgentsNode = alertNode.Element("agentList");

			Assert.IsNotNull(resultAgentsNode);

			// Agents are checked by position in document order, so a different order fails even
			// when the names match.
			var resultAgents = resultAgentsNode.Elements("agent").ToList();

			Assert.AreEqual(resultAgents.Count, 3);
			Assert.AreEqual(resultAgents[0].Value, "JBDocFileImport");
			Assert.AreEqual(resultAgents[1].Value, "JBDocFileImport2");
			Assert.AreEqual(resultAgents[2].Value, "JBDocFileImport3");
		}

		private void TestAgentListDoesntExistForAlert(string alertName)
		{
			var alertNode = GetAlertNodeWithName(alertName);
			var resultAgentsNode = alertNode.Element("agentList");

			Assert.IsNull(resultAgentsNode);
		}

		private XElement GetAlertNodeWithName(string alertName)
		{
			var alertNodes = config.XPathSelectElements("/configuration/rosettaSection/alertConfig/alertList/alert");
			// Returns null when no alert has that name, and the callers then throw a
			// NullReferenceException rather than failing an assertion; an alert without a name
			// child throws here too.
			return alertNodes.FirstOrDefault(alertNode => alertNode.Element("name").Value == alertName);
		}
	}
}
