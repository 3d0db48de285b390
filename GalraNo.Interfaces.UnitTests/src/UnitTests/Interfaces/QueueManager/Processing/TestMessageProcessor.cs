/*
 * Unit tests for MessageProcessor that build it from Rhino Mocks doubles of its eight
 * collaborators and drive ProcessMessage with a queue id. Constructor tests set one dependency to
 * null and expect ArgumentNullException. Process tests make the repository mock return a prepared
 * row, the agent factory return a HoldingTankAgentTestHelper whose state picks the branch, and the
 * user mock return "55". They then check the MessageProcessResult, which collaborators were or
 * were not called, that the agent was disposed once, and the AuditEntry handed to the auditor.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
    using System;

    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.QueueManager.Contracts.Audit;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.Processing;
    using GalraNo.Interfaces.QueueManager.Processing;

    using NUnit.Framework;

    using Rhino.Mocks;

    [TestFixture]
    public class TestMessageProcessor
    {
        /// <summary>
        /// Each collaborator field is replaced by a fresh mock in SetUp, so expectations and
        /// recorded calls never carry over between tests.
        /// </summary>
        private ICoreLogger logger;

        private IIntrfQueueRepository repository;

        private IMessageUpdater messageUpdater;

        private IMessagePreProcessor preProcessor;

        private IHoldingTankAgentFactory agentFactory;

        private IPatientXRefUpdater patientXRefUpdater;

        private IUser user;

        private IAuditor auditor;

        /// <summary>
        /// Built inside each test rather than in SetUp, so a null-argument test can clear one field
        /// before the constructor runs.
        /// </summary>
        private MessageProcessor sut;

        [SetUp]
        public void SetUp()
        {
            // GenerateMock gives a mock that records every call for later AssertWasCalled checks
            // and returns default values for calls that no expectation covers.
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            this.messageUpdater = MockRepository.GenerateMock<IMessageUpdater>();
            this.preProcessor = MockRepository.GenerateMock<IMessagePreProcessor>();
            this.agentFactory = MockRepository.GenerateMock<IHoldingTankAgentFactory>();
            this.patientXRefUpdater = MockRepository.GenerateMock<IPatientXRefUpdater>();
            this.user = MockRepository.GenerateMock<IUser>();
            this.auditor = MockRepository.GenerateMock<IAuditor>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // The test passes only if the constructor throws ArgumentNullException, so the
            // assignment to sut never completes; the next seven tests follow the same pattern for
            // the other dependencies.
            this.logger = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }
        
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Updater_Throws_Exception()
        {
            this.messageUpdater = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Pre_Processor_Throws_Exception()
        {
            this.preProcessor = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Agent_Factory_Throws_Exception()
        {
            this.agentFactory = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Patient_XRef_Updater_Throws_Exception()
        {
            this.patientXRefUpdater = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            this.auditor = null;
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);
        }

        /// <summary>
        /// An Accepted row counts as not processable here: the processor still loads it and runs
        /// UpdateMessage, then returns NoAction without pre-processing, updating cross references,
        /// writing the reprocessed row or auditing.
        /// </summary>
        [Test]
        public void Test_Message_Is_Skipped_When_Not_Processable()
        {
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);

            var message = this.GetNonProcessableMessageRow();

            // Ties the mock's return value to this queue id, so the processor must look the row up
            // by the id it was given.
            this.repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);

            var result = this.sut.ProcessMessage(message.QueueId);

            Assert.AreEqual(result, MessageProcessResult.NoAction);
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            this.messageUpdater.AssertWasCalled(m => m.UpdateMessage(message));
            // Arg.Is.Anything makes this fail on any call to PreProcessMessage, whatever row is
            // passed.
            this.preProcessor.AssertWasNotCalled(p => p.PreProcessMessage(Arg<IMessageRow>.Is.Anything));
            this.patientXRefUpdater.AssertWasNotCalled(p => p.UpdatePatientXRef(Arg<IMessageRow>.Is.Anything));
            this.repository.AssertWasNotCalled(r => r.UpdateRowAsReprocessed(Arg<string>.Is.Anything, Arg<QueueEntryState.State>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            this.auditor.AssertWasNotCalled(a => a.Commit(Arg<AuditEntry>.Is.Anything));
        }

        [Test]
        public void Test_Process_Message_Success_Case()
        {
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);

            var message = this.GetProcessableMessageRow();
            // The state given to the helper is the outcome the processor reads back from the
            // agent; Accepted selects the commit path.
            var agent = new HoldingTankAgentTestHelper(QueueEntryState.State.Accepted);

            this.repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            this.agentFactory.Expect(f => f.CreateHoldingTankAgent(message)).Return(agent);
            // Repeat.Any lets UserId be read any number of times. It returns the string "55", but
            // the expectation below takes the int 55, so the processor has to convert the user id
            // to an integer before updating the row.
            this.user.Expect(u => u.UserId).Return("55").Repeat.Any();
            // The row is marked reprocessed with the agent's state, the row's Comments and the
            // numeric user id; returning true reports a successful database update.
            this.repository.Expect(r => r.UpdateRowAsReprocessed(message.QueueId, QueueEntryState.State.Accepted, message.Comments, 55)).Return(true);

            var result = this.sut.ProcessMessage(message.QueueId);

            // Commit comes only from this combination of an Accepted agent state and a successful
            // row update; the later tests change one of the two and get HoldingTank.
            Assert.AreEqual(result, MessageProcessResult.Commit);
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            this.messageUpdater.AssertWasCalled(m => m.UpdateMessage(message));
            this.preProcessor.AssertWasCalled(p => p.PreProcessMessage(message));
            // Shows the processor disposes the agent it got from the factory exactly once on this
            // path.
            Assert.AreEqual(agent.DisposeCallCount, 1);
            // The patient cross reference is updated with the same row instance only when the
            // agent returns Accepted.
            this.patientXRefUpdater.AssertWasCalled(p => p.UpdatePatientXRef(message));
            this.auditor.AssertWasCalled(a => a.Commit(Arg<AuditEntry>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per recorded call; [0][0] is
            // the first argument of the first Commit call, and the as cast gives null if that
            // argument is not an AuditEntry.
            var entry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Commit(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            // The entry's QueueId is not stored as a string, so it is compared through ToString
            // with the row's string id.
            Assert.AreEqual(entry.QueueId.ToString(), message.QueueId);
            Assert.AreEqual(entry.PersonId, message.PersonId);
            // MatchType is expected to be "Commit" here and also in the holding tank and Rejected
            // tests, so it does not follow the MessageProcessResult.
            Assert.AreEqual(entry.MatchType, "Commit");
            Assert.AreEqual(entry.MessageType, message.Type);
            // The row's Comments become the audit entry's HoldingTankReason.
            Assert.AreEqual(entry.HoldingTankReason, message.Comments);
        }

        /// <summary>
        /// An AutoMatched agent state sends the message to the holding tank: no cross-reference
        /// update, but the row is still written and an audit entry committed.
        /// </summary>
        [Test]
        public void Test_Process_Message_Holding_Tank_Case()
        {
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);

            var message = this.GetProcessableMessageRow();
            var agent = new HoldingTankAgentTestHelper(QueueEntryState.State.AutoMatched);

            this.repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            this.agentFactory.Expect(f => f.CreateHoldingTankAgent(message)).Return(agent);
            this.user.Expect(u => u.UserId).Return("55").Repeat.Any();
            this.repository.Expect(r => r.UpdateRowAsReprocessed(message.QueueId, QueueEntryState.State.AutoMatched, message.Comments, 55)).Return(true);

            var result = this.sut.ProcessMessage(message.QueueId);

            Assert.AreEqual(result, MessageProcessResult.HoldingTank);
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            this.messageUpdater.AssertWasCalled(m => m.UpdateMessage(message));
            this.preProcessor.AssertWasCalled(p => p.PreProcessMessage(message));
            Assert.AreEqual(agent.DisposeCallCount, 1);
            this.patientXRefUpdater.AssertWasNotCalled(p => p.UpdatePatientXRef(Arg<IMessageRow>.Is.Anything));
            this.auditor.AssertWasCalled(a => a.Commit(Arg<AuditEntry>.Is.Anything));

            var entry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Commit(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            Assert.AreEqual(entry.QueueId.ToString(), message.QueueId);
            Assert.AreEqual(entry.PersonId, message.PersonId);
            Assert.AreEqual(entry.MatchType, "Commit");
            Assert.AreEqual(entry.MessageType, message.Type);
            Assert.AreEqual(entry.HoldingTankReason, message.Comments);
        }

        /// <summary>
        /// A Rejected agent state is handled exactly like AutoMatched: HoldingTank result, row
        /// written, audit committed and no cross-reference update.
        /// </summary>
        [Test]
        public void Test_Process_Message_When_Message_Is_Put_In_Unknown_State()
        {
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);

            var message = this.GetProcessableMessageRow();
            var agent = new HoldingTankAgentTestHelper(QueueEntryState.State.Rejected);

            this.repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            this.agentFactory.Expect(f => f.CreateHoldingTankAgent(message)).Return(agent);
            this.user.Expect(u => u.UserId).Return("55").Repeat.Any();
            this.repository.Expect(r => r.UpdateRowAsReprocessed(message.QueueId, QueueEntryState.State.Rejected, message.Comments, 55)).Return(true);

            var result = this.sut.ProcessMessage(message.QueueId);

            Assert.AreEqual(result, MessageProcessResult.HoldingTank);
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            this.messageUpdater.AssertWasCalled(m => m.UpdateMessage(message));
            this.preProcessor.AssertWasCalled(p => p.PreProcessMessage(message));
            Assert.AreEqual(agent.DisposeCallCount, 1);
            this.patientXRefUpdater.AssertWasNotCalled(p => p.UpdatePatientXRef(Arg<IMessageRow>.Is.Anything));
            this.auditor.AssertWasCalled(a => a.Commit(Arg<AuditEntry>.Is.Anything));

            var entry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Commit(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            Assert.AreEqual(entry.QueueId.ToString(), message.QueueId);
            Assert.AreEqual(entry.PersonId, message.PersonId);
            Assert.AreEqual(entry.MatchType, "Commit");
            Assert.AreEqual(entry.MessageType, message.Type);
            Assert.AreEqual(entry.HoldingTankReason, message.Comments);
        }

        /// <summary>
        /// The agent returns Accepted but UpdateRowAsReprocessed returns false, so the result drops
        /// to HoldingTank and no audit entry is committed.
        /// </summary>
        [Test]
        public void Test_Process_Message_Handles_Database_Update_Failure()
        {
            this.sut = new MessageProcessor(this.logger, this.repository, this.messageUpdater, this.preProcessor, this.agentFactory, this.patientXRefUpdater, this.user, this.auditor);

            var message = this.GetProcessableMessageRow();
            var agent = new HoldingTankAgentTestHelper(QueueEntryState.State.Accepted);

            this.repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            this.agentFactory.Expect(f => f.CreateHoldingTankAgent(message)).Return(agent);
            this.user.Expect(u => u.UserId).Return("55").Repeat.Any();
            this.repository.Expect(r => r.UpdateRowAsReprocessed(message.QueueId, QueueEntryState.State.Accepted, message.Comments, 55)).Return(false);

            var result = this.sut.ProcessMessage(message.QueueId);

            Assert.AreEqual(result, MessageProcessResult.HoldingTank);
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            this.messageUpdater.AssertWasCalled(m => m.UpdateMessage(message));
            this.preProcessor.AssertWasCalled(p => p.PreProcessMessage(message));
            Assert.AreEqual(agent.DisposeCallCount, 1);
            // The cross-reference update still happens although the database update failed, so it
            // does not depend on that update's result.
            this.patientXRefUpdater.AssertWasCalled(p => p.UpdatePatientXRef(Arg<IMessageRow>.Is.Anything));
            this.auditor.AssertWasNotCalled(a => a.Commit(Arg<AuditEntry>.Is.Anything));
        }

        /// <summary>
        /// Sets only QueueId and State; the Accepted state alone is what makes the processor skip
        /// this row.
        /// </summary>
        private IMessageRow GetNonProcessableMessageRow()
        {
            return new MessageRowTestHelper
            {
                QueueId = Guid.Empty.ToString(),
                State = QueueEntryState.State.Accepted
            };
        }

        /// <summary>
        /// AutoMatched makes the row processable, and PersonId, Type and Comments are set so the
        /// audit entry assertions compare real values; QueueId serves only as the key the
        /// repository mock matches on.
        /// </summary>
        private IMessageRow GetProcessableMessageRow()
        {
            return new MessageRowTestHelper
            {
                QueueId = Guid.Empty.ToString(),
                State = QueueEntryState.State.AutoMatched,
                PersonId = Guid.Empty,
                Type = "LabResults",
                Comments = "Gadzooks!"
            };
        }
    }
}
