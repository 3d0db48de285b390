/*
 * Unit tests that pin down how AgentOptionsEngine rewrites an AgentOptions collection for one
 * queued message. Each test builds the engine from a message row, preferences, user and
 * repository. The last three are Rhino Mocks dynamic mocks made fresh in SetUp. A test scripts the
 * preference or user values it needs, calls ModifyAgentOptions and reads the options back. Message
 * rows come from private helpers, and whether the row's agent name is taken from StaticAgentNames
 * decides which options the engine adds and which it only rewrites when present. Several tests
 * call ModifyAgentOptions more than once on one engine, scripting one preference answer per call.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Processing;
using GalraNo.Interfaces.RosettaMgr;
using Rhino.Mocks;
using GalraNo.Interfaces.Common;
using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
    [TestFixture]
    public class TestAgentOptionsEngine
    {
        
        /// <summary>
        /// Engine under test; each test builds it itself, after swapping in a helper message row or
        /// nulling the dependency being checked.
        /// </summary>
        private AgentOptionsEngine sut;

        /// <summary>
        /// Replaced in most tests by a row from the helpers below; the null-argument tests pass the
        /// SetUp mock for every argument except the one they null.
        /// </summary>
        private IMessageRow messageRow;
        /// <summary>
        /// Dynamic mock: a property read with no Expect returns its type's default, so unscripted
        /// boolean preferences read as false.
        /// </summary>
        private IPreferences preferences;
        /// <summary>
        /// Also a dynamic mock, so UserId and PracticeId read as null unless a test scripts them.
        /// </summary>
        private IUser user;
        private IIntrfQueueRepository repository;
        /// <summary>
        /// Starts empty before every test, which the option-existence tests rely on when they
        /// assert an option was not created.
        /// </summary>
        private AgentOptions agentOptions;
        
        /// <summary>
        /// NUnit runs this before each test, so mocks and their expectations from one test never
        /// carry into the next.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            messageRow = MockRepository.GenerateMock<IMessageRow>();
            preferences = MockRepository.GenerateMock<IPreferences>();
            user = MockRepository.GenerateMock<IUser>();
            repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            agentOptions = new AgentOptions();
        }

        /// <summary>
        /// ExpectedException makes the test pass only if the constructor throws
        /// ArgumentNullException. The four null tests each null one argument while the others stay
        /// valid mocks, so each argument's check is shown on its own.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Row_Throws_Exception()
        {
            messageRow = null;
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Preferences_Throws_Exception()
        {
            preferences = null;
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            user = null;
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            repository = null;
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
        }

        [Test]
        public void Test_Rosetta_Holding_Tank_User_To_Notify_Agent_Option_Respects_Preference()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            // Repeat.Any lets UserId answer every read across both ModifyAgentOptions calls below.
            user.Expect(u => u.UserId).Return("100").Repeat.Any();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Seeded with a value other than the user id so the assertions can tell whether it was
            // overwritten.
            agentOptions["RosettaHoldingTankUserToNotify"] = new NGValue("5");
            // Repeat.Once is used up by the first ModifyAgentOptions call, so the second call sees
            // the false scripted further down. With true, 5 is replaced by the user id 100.
            preferences.Expect(p => p.UserNotification).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["RosettaHoldingTankUserToNotify"].ToString(), "100");

            agentOptions["RosettaHoldingTankUserToNotify"] = new NGValue("5");
            // With false, the 5 set just above survives unchanged.
            preferences.Expect(p => p.UserNotification).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["RosettaHoldingTankUserToNotify"].ToString(), "5");
        }

        [Test]
        public void Test_Rosetta_Holding_Tank_User_To_Notify_Agent_Option_Respects_Options_Existence()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            user.Expect(u => u.UserId).Return("100").Repeat.Any();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            // Even with the preference on, an absent option must not be created.
            preferences.Expect(p => p.UserNotification).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("RosettaHoldingTankUserToNotify"));
        }

        [Test]
        public void Test_Update_Ordering_Provider_Workflow_Agent_Option_Respects_Preferences()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Three rounds show that the option follows NotifyLabOrderProvider only when
            // OverrideAgentWorkflow is true. With the override off, the existing value is left
            // alone and NotifyLabOrderProvider is not scripted.
            agentOptions["Update_Ordering_Provider_Workflow"] = RosettaBoolean.FalseString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Update_Ordering_Provider_Workflow"].ToString(),
                            RosettaBoolean.FalseString);

            // Starts at true, so ending at false proves the value was rewritten from the
            // preference rather than left in place.
            agentOptions["Update_Ordering_Provider_Workflow"] = RosettaBoolean.TrueString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            preferences.Expect(p => p.NotifyLabOrderProvider).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Update_Ordering_Provider_Workflow"].ToString(),
                            RosettaBoolean.FalseString);

            // Starts at false, so the true result can only come from NotifyLabOrderProvider.
            agentOptions["Update_Ordering_Provider_Workflow"] = RosettaBoolean.FalseString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            preferences.Expect(p => p.NotifyLabOrderProvider).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Update_Ordering_Provider_Workflow"].ToString(),
                            RosettaBoolean.TrueString);
        }

        [Test]
        public void Test_Update_Ordering_Provider_Workflow_Agent_Option_Respects_Options_Existence()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            // Both preferences say true, yet the missing option stays missing.
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            preferences.Expect(p => p.NotifyLabOrderProvider).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("Update_Ordering_Provider_Workflow"));
        }

        [Test]
        public void Test_Use_Simple_Workflow_Notify_Agent_Option_Respects_Preferences()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Same pattern as the ordering provider test, with UseSimpleLabNotification as the
            // source value once OverrideAgentWorkflow is true.
            agentOptions["Use_Simple_Workflow_Notify"] = RosettaBoolean.FalseString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Use_Simple_Workflow_Notify"].ToString(), RosettaBoolean.FalseString);

            agentOptions["Use_Simple_Workflow_Notify"] = RosettaBoolean.TrueString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            // Override on and UseSimpleLabNotification false turn the seeded true into false.
            preferences.Expect(p => p.UseSimpleLabNotification).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Use_Simple_Workflow_Notify"].ToString(), RosettaBoolean.FalseString);

            agentOptions["Use_Simple_Workflow_Notify"] = RosettaBoolean.FalseString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            preferences.Expect(p => p.UseSimpleLabNotification).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Use_Simple_Workflow_Notify"].ToString(), RosettaBoolean.TrueString);
        }

        [Test]
        public void Test_Use_Simple_Workflow_Notify_Agent_Option_Respects_Options_Existence()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            preferences.Expect(p => p.UseSimpleLabNotification).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("Use_Simple_Workflow_Notify"));
        }

        [Test]
        public void Test_Update_Order_Creator_Workflow_Agent_Option_Respects_Preferences()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Same three-round pattern again, driven by NotifyOrderCreator.
            agentOptions["Update_Order_Creator_Workflow"] = RosettaBoolean.FalseString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Update_Order_Creator_Workflow"].ToString(),
                            RosettaBoolean.FalseString);

            agentOptions["Update_Order_Creator_Workflow"] = RosettaBoolean.TrueString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            // Override on and NotifyOrderCreator false turn the seeded true into false.
            preferences.Expect(p => p.NotifyOrderCreator).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Update_Order_Creator_Workflow"].ToString(),
                            RosettaBoolean.FalseString);

            agentOptions["Update_Order_Creator_Workflow"] = RosettaBoolean.FalseString;
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            preferences.Expect(p => p.NotifyOrderCreator).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Update_Order_Creator_Workflow"].ToString(),
                            RosettaBoolean.TrueString);
        }

        [Test]
        public void Test_Update_Order_Creator_Workflow_Agent_Option_Respects_Options_Existence()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            preferences.Expect(p => p.OverrideAgentWorkflow).Return(true).Repeat.Once();
            preferences.Expect(p => p.NotifyOrderCreator).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("Update_Order_Creator_Workflow"));
        }

        [Test]
        public void Test_Interface_User_Id_Agent_Option_Respects_Preferences()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            // The first round keeps 5 because OverrideInterfaceUserId is false. The second, with
            // the override true, expects the scripted user id 112 in its place.
            user.Expect(u => u.UserId).Return("112");

            agentOptions["Interface_User_Id"] = "5";
            preferences.Expect(p => p.OverrideInterfaceUserId).Return(false).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Interface_User_Id"].ToString(), "5");

            agentOptions["Interface_User_Id"] = "5";
            preferences.Expect(p => p.OverrideInterfaceUserId).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Interface_User_Id"].ToString(), "112");
        }

        [Test]
        public void Test_Interface_User_Id_Agent_Option_Is_Added_If_It_Does_Not_Exist()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            // Unlike the holding tank user option, Interface_User_Id is added when absent, here
            // with OverrideInterfaceUserId true.
            user.Expect(u => u.UserId).Return("112");
            preferences.Expect(p => p.OverrideInterfaceUserId).Return(true).Repeat.Once();
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Interface_User_Id"].ToString(), "112");
        }


        [Test]
        public void Test_Match_And_Commit_Results_Agent_Option()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // No preference is scripted, since this option does not depend on one. The first call
            // shows an absent option is not created; the second shows an existing false is forced
            // to true.
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("Match_And_Commit_Results"));

            agentOptions["Match_And_Commit_Results"] = RosettaBoolean.FalseString;
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Match_And_Commit_Results"].ToString(), RosettaBoolean.TrueString);
        }


        [Test]
        public void Test_Auto_Generate_Lab_Order_Agent_Option()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Same rule as Match_And_Commit_Results: not added when absent, forced to true when
            // present.
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("Auto_Generate_Lab_Order"));

            agentOptions["Auto_Generate_Lab_Order"] = RosettaBoolean.FalseString;
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Auto_Generate_Lab_Order"].ToString(), RosettaBoolean.TrueString);
        }


        [Test]
        public void Test_Use_Transaction_Agent_Option_When_Option_DNE_And_Preference_Is_False()
        {
            messageRow = GetMessageRowForNonStaticAgent();

            // UseTransaction is not created when absent, whatever UseTransactionsOnCommit says;
            // the two absent-option tests differ only in this preference.
            preferences.Expect(p => p.UseTransactionsOnCommit).Return(false).Repeat.Once();

            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("UseTransaction"));
        }

        [Test]
        public void Test_Use_Transaction_Agent_Option_When_Option_DNE_And_Preference_Is_True()
        {
            messageRow = GetMessageRowForNonStaticAgent();

            preferences.Expect(p => p.UseTransactionsOnCommit).Return(true).Repeat.Once();

            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("UseTransaction"));
        }

        [Test]
        public void Test_Use_Transaction_Agent_Option_When_Option_Exists_And_Preference_Is_False()
        {
            messageRow = GetMessageRowForNonStaticAgent();

            preferences.Expect(p => p.UseTransactionsOnCommit).Return(false).Repeat.Once();

            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // When present, the option takes the preference's value: the seeded true becomes
            // false.
            agentOptions["UseTransaction"] = RosettaBoolean.TrueString;
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["UseTransaction"].ToString(), RosettaBoolean.FalseString);
        }

        [Test]
        public void Test_Use_Transaction_Agent_Option_When_Option_Exists_And_Preference_Is_True()
        {
            messageRow = GetMessageRowForNonStaticAgent();

            preferences.Expect(p => p.UseTransactionsOnCommit).Return(true).Repeat.Once();

            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Here the seeded false becomes true, matching the preference.
            agentOptions["UseTransaction"] = RosettaBoolean.FalseString;
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["UseTransaction"].ToString(), RosettaBoolean.TrueString);
        }

        [Test]
        public void Test_Results_Received_Date_Time_Agent_Option()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Captured once so the expected string below matches exactly what the repository mock
            // returns.
            DateTime now = DateTime.Now;
            // The engine is expected to look up the row's creation time by its QueueId, which is
            // 1234 from the non-static helper.
            repository.Expect(r => r.GetCreateTimeStampForRow(messageRow.QueueId)).Return(now);

            sut.ModifyAgentOptions(agentOptions);
            // With the option absent, the repository time is not added.
            Assert.IsFalse(agentOptions.OptionExist("Results_Received_Date_Time"));

            // The seed comes from a second clock reading that may differ from now by milliseconds.
            // Equality below holds only if the engine writes the repository time in this same
            // format: four-digit year, month, day, 24-hour hour, minute, second and milliseconds.
            agentOptions["Results_Received_Date_Time"] = DateTime.Now.ToString("yyyyMMddHHmmssfff");
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Results_Received_Date_Time"].ToString(), now.ToString("yyyyMMddHHmmssfff"));
        }

        [Test]
        public void Test_Executed_By_RHT_Agent_Option()
        {
            messageRow = GetMessageRowForNonStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            // Same rule as Match_And_Commit_Results: not added when absent, forced to true when
            // present.
            sut.ModifyAgentOptions(agentOptions);
            Assert.IsFalse(agentOptions.OptionExist("Executed_By_RHT"));

            agentOptions["Executed_By_RHT"] = RosettaBoolean.FalseString;
            sut.ModifyAgentOptions(agentOptions);
            Assert.AreEqual(agentOptions["Executed_By_RHT"].ToString(), RosettaBoolean.TrueString);
        }

        [Test]
        public void Test_External_System_Name_Agent_Option()
        {
            // For this static agent, External_System_Name is added although the options start
            // empty. The expected value is the external system name given to the IREM helper.
            messageRow = GetMessageRowForStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);

            sut.ModifyAgentOptions(agentOptions);

            Assert.AreEqual(agentOptions["External_System_Name"].ToString(), "Philco");
        }

        [Test]
        public void Test_Interface_User_Id_Agent_Option()
        {
            messageRow = GetMessageRowForStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            // No OverrideInterfaceUserId is scripted, so that preference reads false, yet for a
            // static agent the option is still set from UserId.
            user.Expect(u => u.UserId).Return("227");
            sut.ModifyAgentOptions(agentOptions);

            Assert.AreEqual(agentOptions["Interface_User_Id"].ToString(), "227");
        }

        [Test]
        public void Test_Practice_Id_Agent_Option()
        {
            messageRow = GetMessageRowForStaticAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            // Practice_Id is added from the user's PracticeId for a static agent, with nothing
            // scripted on preferences.
            user.Expect(u => u.PracticeId).Return("483");
            sut.ModifyAgentOptions(agentOptions);

            Assert.AreEqual(agentOptions["Practice_Id"].ToString(), "483");
        }

        [Test]
        public void Test_Use_Current_Date_To_Create_Encounter_Agent_Option_Isnt_Changed_With_Non_Lab_Agent()
        {
            // Empty ModifiedIREM, but a document agent rather than the lab results agent, so the
            // encounter option must stay absent.
            messageRow = GetMessageRowForStaticAgentAndBlankEncounterDate();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            sut.ModifyAgentOptions(agentOptions);

            Assert.IsFalse(agentOptions.OptionExist("USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"));
        }

        [Test]
        public void Test_Use_Current_Date_To_Create_Encounter_Agent_Option_Isnt_Changed_With_Non_Blank_Encounter_Date()
        {
            // Lab results agent whose ModifiedIREM carries an encounter id, so the option must
            // stay absent.
            messageRow = GetMessageRowForStaticLabAgent();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            sut.ModifyAgentOptions(agentOptions);

            Assert.IsFalse(agentOptions.OptionExist("USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"));
        }

        [Test]
        public void Test_Use_Current_Date_To_Create_Encounter_Agent_Option_Is_Changed_With_Lab_Agent_And_Blank_Encounter_Date()
        {
            // Only the lab results agent combined with an empty ModifiedIREM gets the option, set
            // to true.
            messageRow = GetMessageRowForStaticLabAgentAndBlankEncounterDate();
            sut = new AgentOptionsEngine(messageRow, preferences, user, repository);
            sut.ModifyAgentOptions(agentOptions);

            Assert.AreEqual(agentOptions["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"].ToString(), RosettaBoolean.TrueString);

        }
        
        /// <summary>
        /// Row whose agent name is not taken from StaticAgentNames and whose ModifiedIREM is not
        /// set; all the rewrite-when-present tests use it.
        /// </summary>
        private IMessageRow GetMessageRowForNonStaticAgent()
        {
            return new MessageRowTestHelper { QueueId = "1234", AgentName = "TestAgent", AgentType = "Demographics File Import Agent" };
        }

        private IMessageRow GetMessageRowForStaticAgent()
        {
            // Document agent whose ModifiedIREM is an IREM built with an external system id and
            // name, the source of External_System_Name.
            return new MessageRowTestHelper { QueueId = "4321", AgentName = StaticAgentNames.DocumentAgent.ToString(), AgentType = "Document", ModifiedIREM = IRemXDocumentHelper.CreateIRemWithExternalSystem("45", "Philco").ToString() };
        }

        private IMessageRow GetMessageRowForStaticAgentAndBlankEncounterDate()
        {
            // Same document agent with an empty ModifiedIREM, used as the non-lab case for the
            // encounter option.
            return new MessageRowTestHelper { QueueId = "4321", AgentName = StaticAgentNames.DocumentAgent.ToString(), AgentType = "Document", ModifiedIREM = string.Empty };
        }

        private IMessageRow GetMessageRowForStaticLabAgent()
        {
            // Lab results agent whose ModifiedIREM carries an encounter id, so it is not empty.
            return new MessageRowTestHelper { QueueId = "4321", AgentName = StaticAgentNames.LabResultsAgent.ToString(), AgentType = "LabResults", ModifiedIREM = IRemXDocumentHelper.CreateIRemWithEncounterID("Bob").ToString() };
        }

        private IMessageRow GetMessageRowForStaticLabAgentAndBlankEncounterDate()
        {
            // Lab results agent with an empty ModifiedIREM, the only row in these tests that turns
            // the encounter option on.
            return new MessageRowTestHelper { QueueId = "4321", AgentName = StaticAgentNames.LabResultsAgent.ToString(), AgentType = "LabResults", ModifiedIREM = string.Empty };
        }
        
    }
}
