/*
 * Exercises RevertBusinessLogic against Rhino Mocks doubles of its six collaborators: the logger,
 * queue repository, message updater, revert prompt, auditor and current user. The constructor
 * tests pass null for one dependency at a time and expect ArgumentNullException. The behaviour
 * tests check three things. Only RELEASED and HOLDING_TANK messages count as revertable, and the
 * user is prompted before any work. A confirmed revert reads the row, updates the message, marks
 * the row as holding tank and writes an audit entry, while a cancel or a missing row stops every
 * step after it.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    [TestFixture]
    public class TestRevertBusinessLogic
    {
        /// <summary>
        /// Each test builds this only after arranging its mocks, because the constructor receives
        /// the dependency fields as they are at that moment.
        /// </summary>
        private RevertBusinessLogic sut;

        private ICoreLogger logger;

        private IIntrfQueueRepository repository;

        private IMessageUpdater messageUpdater;

        private IRevertInput revertInput;

        private IAuditor auditor;

        private IUser user;

        /// <summary>
        /// Set by each behaviour test before calling the code under test; the constructor tests
        /// leave it unset.
        /// </summary>
        private List<IMessage> selection;

        /// <summary>
        /// NUnit runs this before every test, so each test starts with fresh mocks and no
        /// expectations or recorded calls carried over from another test.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            this.messageUpdater = MockRepository.GenerateMock<IMessageUpdater>();
            this.revertInput = MockRepository.GenerateMock<IRevertInput>();
            this.auditor = MockRepository.GenerateMock<IAuditor>();
            this.user = MockRepository.GenerateMock<IUser>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // Only the logger is nulled and the other five mocks from SetUp stay valid, so the
            // expected ArgumentNullException can only come from the logger argument; the tests
            // below repeat this pattern for each other dependency.
            this.logger = null;

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Updater_Throws_Exception()
        {
            this.messageUpdater = null;

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Revert_Input_Throws_Exception()
        {
            this.revertInput = null;

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            this.auditor = null;

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);
        }

        [Test]
        public void Test_Get_Revertable_Messages()
        {
            // Five messages, one per state; only 002 (RELEASED) and 003 (HOLDING_TANK) are
            // expected to survive the filter.
            this.selection = new List<IMessage>
            {
                MessageTestHelper.GetMessage("001", QueueEntryState.State.PENDING),
                MessageTestHelper.GetMessage("002", QueueEntryState.State.RELEASED),
                MessageTestHelper.GetMessage("003", QueueEntryState.State.HOLDING_TANK),
                MessageTestHelper.GetMessage("004", QueueEntryState.State.INPATIENT),
                MessageTestHelper.GetMessage("005", QueueEntryState.State.OUTPATIENT)
            };

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);

            var revertableMessages = this.sut.GetRevertableMessages(this.selection);

            // The result keeps the input order, so 002 comes before 003.
            Assert.AreEqual(2, revertableMessages.Count);
            Assert.AreEqual("002", revertableMessages[0].QueueId);
            Assert.AreEqual("003", revertableMessages[1].QueueId);
        }

        [Test]
        public void Test_Nothing_Called_With_No_Revertable_Messages()
        {
            // None of these states is revertable, so the filtered selection is empty.
            this.selection = new List<IMessage>
            {
                MessageTestHelper.GetMessage("001", QueueEntryState.State.PENDING),
                MessageTestHelper.GetMessage("002", QueueEntryState.State.INPATIENT),
                MessageTestHelper.GetMessage("003", QueueEntryState.State.OUTPATIENT)
            };

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);

            this.sut.Revert(this.selection);

            // With nothing to revert, the user must not even be prompted.
            this.revertInput.AssertWasNotCalled(r => r.GetInput(Arg<int>.Is.Anything));

            this.repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything));
            this.messageUpdater.AssertWasNotCalled(m => m.UpdateMessage(Arg<IMessage>.Is.Anything));
            this.repository.AssertWasNotCalled(
                r =>
                r.UpdateRowAsHoldingTank(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            this.auditor.AssertWasNotCalled(a => a.Revert(Arg<AuditEntry>.Is.Anything));
        }

        [Test]
        public void Test_Nothing_Reverted_When_Cancelled_By_User()
        {
            this.selection = new List<IMessage>
            {
                MessageTestHelper.GetMessage("001", QueueEntryState.State.RELEASED)
            };

            // The prompt is expected with 1, matching the single RELEASED message, and answers
            // Cancel.
            this.revertInput.Expect(r => r.GetInput(1)).Return(RevertAction.Cancel);

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);

            this.sut.Revert(this.selection);

            // After a cancel there must be no database read, message update, row update or audit.
            this.repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything));
            this.messageUpdater.AssertWasNotCalled(m => m.UpdateMessage(Arg<IMessage>.Is.Anything));
            this.repository.AssertWasNotCalled(
                r =>
                r.UpdateRowAsHoldingTank(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            this.auditor.AssertWasNotCalled(a => a.Revert(Arg<AuditEntry>.Is.Anything));
        }

        [Test]
        public void Test_Revert()
        {
            var testMessage = this.GetTestMessage();
            this.selection = new List<IMessage>
            {
                testMessage
            };

            // The repository hands back testMessage itself, which is the object UpdateMessage is
            // then expected to receive.
            this.repository.Expect(r => r.GetQueueInterfaceRow(testMessage.QueueId)).Return(testMessage);
            // The expected arguments are the literal "NGPersonID" and the integer 55, which
            // matches the UserId string "55" set up two lines below.
            this.repository.Expect(r => r.UpdateRowAsHoldingTank(testMessage.QueueId, "NGPersonID", 55)).Return(true);
            this.revertInput.Expect(r => r.GetInput(1)).Return(RevertAction.Revert);
            this.user.Expect(u => u.UserId).Return("55");

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);

            this.sut.Revert(this.selection);

            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(testMessage.QueueId));
            this.messageUpdater.AssertWasCalled(m => m.UpdateMessage(testMessage));
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTank(testMessage.QueueId, "NGPersonID", 55));
            this.auditor.AssertWasCalled(a => a.Revert(Arg<AuditEntry>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per recorded call, so [0][0]
            // is the first argument of the first Revert call.
            var auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Revert(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;

            Assert.IsNotNull(auditEntry);
            // The audit QueueId is compared through its string form against the GUID-shaped
            // QueueId string of the row.
            Assert.AreEqual(auditEntry.QueueId.ToString(), testMessage.QueueId);
            Assert.AreEqual(auditEntry.MatchType, "Revert");
            Assert.AreEqual(auditEntry.MessageType, testMessage.Type);
            // The row's Comments are expected to become the audit entry's holding-tank reason.
            Assert.AreEqual(auditEntry.HoldingTankReason, testMessage.Comments);
            Assert.AreEqual(auditEntry.PersonId, testMessage.PersonId);
        }

        [Test]
        public void Test_Revert_Handles_Database_Exception()
        {
            var testMessage = this.GetTestMessage();
            this.selection = new List<IMessage>
            {
                testMessage
            };

            // A null row from the repository must stop the revert before any update or audit,
            // which the assertions below check.
            this.repository.Expect(r => r.GetQueueInterfaceRow(testMessage.QueueId)).Return(null);
            this.repository.Expect(r => r.UpdateRowAsHoldingTank(testMessage.QueueId, "NGPersonID", 55)).Return(true);
            this.revertInput.Expect(r => r.GetInput(1)).Return(RevertAction.Revert);
            this.user.Expect(u => u.UserId).Return("55");

            this.sut = new RevertBusinessLogic(
                this.logger,
                this.repository,
                this.messageUpdater,
                this.revertInput,
                this.auditor,
                this.user);

            this.sut.Revert(this.selection);

            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(testMessage.QueueId));

            this.messageUpdater.AssertWasNotCalled(m => m.UpdateMessage(Arg<IMessage>.Is.Anything));
            this.repository.AssertWasNotCalled(
                r =>
                r.UpdateRowAsHoldingTank(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            this.auditor.AssertWasNotCalled(a => a.Revert(Arg<AuditEntry>.Is.Anything));
        }

        /// <summary>
        /// Builds a RELEASED row, which is revertable. It has a fixed GUID-form QueueId and an IREM
        /// document that contains a patient, and both full revert tests use it.
        /// </summary>
        private IMessageRow GetTestMessage()
        {
            return new MessageRowTestHelper
            {
                QueueId = "00000000-0000-0000-0000-000000000001",
                State = QueueEntryState.State.RELEASED,
                OriginalIREM = IRemXDocumentHelper.CreateIRemWithPatient().ToString()
            };
        }
    }
}
