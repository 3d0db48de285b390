/*
 * Tests the work unit's non-public UpdateIDsettingsForPrimaryMatchFromMatch, which rewrites an
 * import agent's serialized IDSettings option. Each test creates an agent and builds an
 * IDCollection holding one ID item with its match flags set. The test serializes that collection,
 * inserts it as the agent's IDSettings row and runs the method by reflection. It then parses the
 * stored XML back into an IDCollection. An item with Match set must come back with PrimaryMatch
 * true, an item without Match keeps PrimaryMatch false, and both tests check that the ID type and
 * the single-item count are kept.
 */
using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

using Helpers = GalraNo.Interfaces.UnitTest.Helpers;
using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
	[TestFixture]
	public class TestWorkUnit0005 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0005>
	{
		[SetUp]
		protected override void SetUp()
		{
			base.SetUp();
			// Set after base.SetUp so that every test in this fixture creates and describes an
			// agent of this import type.
			AgentType = "Demographics and EPM Appointment TCP/IP Import Agent";
		}

		[Test]
		public void ShouldUpdate_Option_Value_Set_From_Match_To_Primary_Match()
		{
			AgentName = string.Format("TestWorkUnit0005_GoodPrimaryMatch{0}", Helpers.LastName);

			try
			{
				// Create an agent
				DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);

				AgentInfo agent = new AgentInfo(AgentName, AgentType, new SubClassAgentOptions(),
					DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
					AgentBehaviorInfo.DirectionEnum.Import, AgentBehaviorInfo.DTLFormatEnum.AlwaysDTL,
					AgentBehaviorInfo.ProcessingTypeEnum.MultipleResourceParsing);

				// An empty IDSettings value is placed in the options before IDCollection is built
				// from them.
				agent.Options["IDSettings"] = new NGValue();

				IDCollection idOptions = new IDCollection(agent.Options) { new IDItem(IDType.DEMO) };

				// Match true with both other flags false is the input the method converts;
				// PrimaryMatch starts false, so a true result can only come from the upgrade.
				idOptions[0].Match = true;
				idOptions[0].PrimaryMatch = false;
				idOptions[0].SecondaryMatch = false;

				agent.Options["IDSettings"] = new NGValue(idOptions.SerializeThis());
				// The method receives only DbClient, so the row inserted here is what it reads,
				// not the in-memory AgentInfo.
				ConfigurationOptionsInsert("IDSettings", new NGValue(idOptions.SerializeThis()).ToString());

				Run_UpdateIDsettingsForPrimaryMatchFromMatch();

				string resultOptionXml = GetOptionValueFromConfigurationOptions("IDSettings");

				IDCollection result = new IDCollection(resultOptionXml);

				Assert.That(result[0].PrimaryMatch, Is.EqualTo(true));
				Assert.That(result[0].IDType, Is.EqualTo(IDType.DEMO));
				Assert.That(result.Count, Is.EqualTo(1));
			}
			finally
			{
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		[Test]
		public void ShouldUpdate_Option_Value_Set_No_Match_Not_Primary_Match()
		{
			AgentName = string.Format("TestWorkUnit0005_NoPrimaryMatch{0}", Helpers.LastName);

			try
			{
				// Create an agent
				DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);

				AgentInfo agent = new AgentInfo(AgentName, AgentType, new SubClassAgentOptions(),
					DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
					AgentBehaviorInfo.DirectionEnum.Import, AgentBehaviorInfo.DTLFormatEnum.AlwaysDTL,
					AgentBehaviorInfo.ProcessingTypeEnum.MultipleResourceParsing);

				agent.Options["IDSettings"] = new NGValue();

				IDCollection idOptions = new IDCollection(agent.Options) { new IDItem(IDType.DIAG) };

				// With Match false nothing qualifies for conversion, so PrimaryMatch must stay
				// false.
				idOptions[0].Match = false;
				idOptions[0].PrimaryMatch = false;
				idOptions[0].SecondaryMatch = false;

				agent.Options["IDSettings"] = new NGValue(idOptions.SerializeThis());
				ConfigurationOptionsInsert("IDSettings", new NGValue(idOptions.SerializeThis()).ToString());

				Run_UpdateIDsettingsForPrimaryMatchFromMatch();

				string resultOptionXml = GetOptionValueFromConfigurationOptions("IDSettings");

				IDCollection result = new IDCollection(resultOptionXml);

				Assert.That(result[0].IDType, Is.EqualTo(IDType.DIAG));
				Assert.That(result[0].PrimaryMatch, Is.EqualTo(false));
				Assert.That(result.Count, Is.EqualTo(1));
			}
			finally
			{
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		private void Run_UpdateIDsettingsForPrimaryMatchFromMatch()
		{
			var method = GetMethodToTest("UpdateIDsettingsForPrimaryMatchFromMatch", new Type[] { typeof(DatabaseClient) });

			string result = InvokeTestMethod<string>(method, new object[] { DbClient });
		}
	}

}
