using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    /// <summary>
    /// Unit tests the <see cref="OrphanedRecordBusinessLogic"/>.
    /// </summary>
    [TestFixture]
    class TestOrphanedRecordBusinessLogic
    {
        /// <summary>
        /// Not set in SetUp; each test constructs it only after arranging or nulling the
        /// dependencies it needs.
        /// </summary>
        private OrphanedRecordBusinessLogic sut;
        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private IMessageUpdater messageUpdater;
        private IAuditor auditor;
        /// <summary>
        /// The audit checks compare against user.EnterpriseId and user.PracticeId in some tests and
        /// against the literals "11" and "22" in others, so the constructor arguments in SetUp must
        /// keep those two values aligned.
        /// </summary>
        private UserTestHelper user;
        private IOrphanConfirmInput input;

        #region Setup Methods

        /// <summary>
        /// NUnit runs this before every test, so each test starts with fresh mocks that hold no
        /// stubs or recorded calls from an earlier test.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            logger = MockRepository.GenerateMock<ICoreLogger>();
            repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            messageUpdater = MockRepository.GenerateMock<IMessageUpdater>();
            auditor = MockRepository.GenerateMock<IAuditor>();
            input = MockRepository.GenerateMock<IOrphanConfirmInput>();

            // Literal ids are used so that the audit assertions can state expected values
            // directly; UserId is later passed through Convert.ToInt32, so it must stay a numeric
            // string.
            user = new UserTestHelper("33", "11", "22");
        }

        #endregion

        #region Constructor Tests

        /// <summary>
        /// Each constructor test nulls exactly one dependency and relies on ExpectedException, so
        /// the test passes only if the constructor throws ArgumentNullException.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            logger = null;
            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            repository = null;
            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Updater_Throws_Exception()
        {
            messageUpdater = null;
            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            auditor = null;
            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            user = null;
            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            // The cast gives null the static type IOrphanConfirmInput, so overload resolution
            // picks the constructor that takes that type.
            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, (IOrphanConfirmInput)null);
        }

        #endregion

        #region Claim Orphan Tests

        [Test]
        public void Test_Claim_Orphaned_Record()
        {
            var message = GetOrphanedRecord();
            // The expected IREM is built by applying the same enterprise and practice change to
            // the record's ModifiedIREM, so the exact-argument checks below match only if the
            // logic produces the identical string.
            var expectedModifiedIRem = GetModifiedIRem(message);

            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            // Rhino Mocks matches this stub on every argument, so a different IREM, id or user
            // value would get no stubbed return.
            repository.Expect(r => r.UpdateRowAsOwned(message.QueueId, user.EnterpriseId, user.PracticeId, expectedModifiedIRem, Convert.ToInt32(user.UserId))).Return(true);

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.ClaimOrphanedRecord(message.QueueId);
            Assert.AreEqual(OrphanActionResultStatus.Success, result.Status);

            repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            // The updater must receive the very row the repository returned.
            messageUpdater.AssertWasCalled(u => u.UpdateMessage(message));
            repository.AssertWasCalled(r => r.UpdateRowAsOwned(message.QueueId, user.EnterpriseId, user.PracticeId, expectedModifiedIRem, Convert.ToInt32(user.UserId)));
            auditor.AssertWasCalled(a => a.ClaimOrphanedRecord(Arg<AuditEntry>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per call, so [0][0] is the
            // first argument of the first audit call.
            var auditEntry = auditor.GetArgumentsForCallsMadeOn(a => a.ClaimOrphanedRecord(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;

            // For a claim, the old values are null and the new values are the user's enterprise
            // and practice ids.
            Test_Audit_Entry(message, auditEntry, "ClaimOrphaned", null, "11", null, "22");
        }

        [Test]
        public void Test_Claim_Orphaned_Handles_Unexpected_Exception()
        {
            var message = GetOrphanedRecord();

            // An exception on the first fetch must be caught and reported, not thrown: the result
            // is Error with exactly one error.
            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Throw(new Exception("Test Exception"));

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.ClaimOrphanedRecord(message.QueueId);
            Assert.AreEqual(OrphanActionResultStatus.Error, result.Status);
            Assert.AreEqual(1, result.Errors.Count);
        }

        [Test]
        public void Test_Multiple_Claim_Orphaned_Record()
        {
            var message = GetOrphanedRecord();

            // The same id is listed twice in the batch, so the fetch is stubbed to answer twice.
            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message).Repeat.Twice();
            repository.Expect(r => r.UpdateRowAsOwned(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything)).Return(true).Repeat.Twice();

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            // Two ids that are the same must still be processed as two separate claims, as the
            // call counts of 2 below show.
            var result = sut.ClaimOrphanedRecords(new List<string> { message.QueueId, message.QueueId });
            Assert.AreEqual(OrphanActionResultStatus.Success, result.Status);

            var calls = repository.GetArgumentsForCallsMadeOn(r => r.GetQueueInterfaceRow(message.QueueId));
            Assert.AreEqual(2, calls.Count);

            calls = messageUpdater.GetArgumentsForCallsMadeOn(u => u.UpdateMessage(Arg<IMessage>.Is.Anything));
            Assert.AreEqual(2, calls.Count);

            calls = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsOwned(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            Assert.AreEqual(2, calls.Count);

            calls = auditor.GetArgumentsForCallsMadeOn(a => a.ClaimOrphanedRecord(Arg<AuditEntry>.Is.Anything));
            Assert.AreEqual(2, calls.Count);
        }

        [Test]
        public void Test_Claim_Orphaned_Records_When_Auditor_Throws_Exception()
        {
            var message = GetOrphanedRecord();

            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message).Repeat.Twice();
            repository.Expect(r => r.UpdateRowAsOwned(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything)).Return(true).Repeat.Twice();
            // The auditor is made to throw, yet the batch result must stay Success, and both
            // records must still be fetched, updated and audited.
            auditor.Expect(a => auditor.ClaimOrphanedRecord(Arg<AuditEntry>.Is.Anything)).Throw(new Exception("spoon"));

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.ClaimOrphanedRecords(new List<string> { message.QueueId, message.QueueId });
            Assert.AreEqual(OrphanActionResultStatus.Success, result.Status);

            var calls = repository.GetArgumentsForCallsMadeOn(r => r.GetQueueInterfaceRow(message.QueueId));
            Assert.AreEqual(2, calls.Count);

            calls = messageUpdater.GetArgumentsForCallsMadeOn(u => u.UpdateMessage(Arg<IMessage>.Is.Anything));
            Assert.AreEqual(2, calls.Count);

            calls = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsOwned(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            Assert.AreEqual(2, calls.Count);

            calls = auditor.GetArgumentsForCallsMadeOn(a => a.ClaimOrphanedRecord(Arg<AuditEntry>.Is.Anything));
            Assert.AreEqual(2, calls.Count);

            // Both recorded audit entries are checked, so the second record's audit must be built
            // even after the first audit call threw.
            Test_Audit_Entry(message, calls[0][0] as AuditEntry, "ClaimOrphaned", null, user.EnterpriseId, null, user.PracticeId);
            Test_Audit_Entry(message, calls[1][0] as AuditEntry, "ClaimOrphaned", null, user.EnterpriseId, null, user.PracticeId);
        }

        [Test]
        public void Test_That_One_Error_Returns_Error_Result()
        {
            var message = GetOrphanedRecord();

            // Rhino Mocks uses this expectation until its single repeat is used up, then falls
            // through to the next one, so the first fetch returns the row and the second returns
            // null.
            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message).Repeat.Once();
            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(null).Repeat.Once();
            repository.Expect(r => r.UpdateRowAsOwned(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything)).Return(true).Repeat.Any();

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.ClaimOrphanedRecords(new List<string> { message.QueueId, message.QueueId });
            // A null row for one id makes the whole batch report Error, but only that id adds an
            // error, so the count is 1, not 2.
            Assert.AreEqual(OrphanActionResultStatus.Error, result.Status);
            Assert.AreEqual(1, result.Errors.Count);
        }

        #endregion

        #region Orphan Tests

        /// <summary>
        /// The owned record carries no IREM strings, and no IREM edit is stubbed or checked on this
        /// path.
        /// </summary>
        [Test]
        public void Test_Orphan_Record()
        {
            var message = GetOwnedRecord();

            // The row is released using the record's QueueId and the numeric user id.
            repository.Expect(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId))).Return(true);

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.OrphanRecord(message);
            Assert.AreEqual(OrphanActionResultStatus.Success, result.Status);

            repository.AssertWasCalled(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId)));
            auditor.AssertWasCalled(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything));

            var auditEntry = auditor.GetArgumentsForCallsMadeOn(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;

            // For an orphan, the direction is reversed from a claim: the old values are the user's
            // ids and the new values are null.
            Test_Audit_Entry(message, auditEntry, "OrphanRecord", "11", null, "22", null);
        }

        [Test]
        public void Test_Orphan_Records()
        {
            var message = GetOwnedRecord();
            var messages = new List<IMessage> { message, message };

            repository.Expect(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId))).Return(true).Repeat.Twice();
            // The confirmation input is stubbed with argument 2, matching the two-message list,
            // and it approves the batch by returning Orphan.
            input.Expect(i => i.GetInput(2)).Return(OrphanAction.Orphan);

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.OrphanRecords(messages);
            Assert.AreEqual(OrphanActionResultStatus.Success, result.Status);

            // Both messages are the same instance with the same QueueId, so both updates match
            // this one argument pattern.
            var calls = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId)));
            Assert.AreEqual(2, calls.Count);

            calls = auditor.GetArgumentsForCallsMadeOn(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything));
            Assert.AreEqual(2, calls.Count);

            Test_Audit_Entry(message, calls[0][0] as AuditEntry, "OrphanRecord", user.EnterpriseId, null, user.PracticeId, null);
            Test_Audit_Entry(message, calls[1][0] as AuditEntry, "OrphanRecord", user.EnterpriseId, null, user.PracticeId, null);
        }

        [Test]
        public void Test_Orphan_Records_When_One_Fails()
        {
            var message = GetOwnedRecord();
            var messages = new List<IMessage> { message, message };

            // The first update throws and the second succeeds, consumed in that order, so exactly
            // one record fails.
            repository.Expect(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId))).Throw(new Exception()).Repeat.Once();
            repository.Expect(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId))).Return(true).Repeat.Once();

            // Only GetInput(1) is stubbed here.
            input.Expect(i => i.GetInput(1)).Return(OrphanAction.Orphan);

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.OrphanRecords(messages);

            // One failed record is enough to make the batch Error, and it adds a single error
            // entry.
            Assert.AreEqual(OrphanActionResultStatus.Error, result.Status);
            Assert.AreEqual(1, result.Errors.Count);

            repository.AssertWasCalled(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId)));
            auditor.AssertWasCalled(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything));

            // The audit call recorded at index 0 is checked, so a failure on one record must not
            // block auditing of the record that succeeded.
            var auditEntry = auditor.GetArgumentsForCallsMadeOn(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;

            Test_Audit_Entry(message, auditEntry, "OrphanRecord", "11", null, "22", null);
        }

        [Test]
        public void Test_Orphan_Records_Returns_When_Input_Is_Cancel()
        {
            var message = GetOwnedRecord();
            var messages = new List<IMessage> { message, message };

            repository.Expect(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId))).Return(true).Repeat.Twice();
            // Returning Cancel must stop the batch before any row is touched: the status is
            // Cancel, and no update or audit call is made even though updates are stubbed.
            input.Expect(i => i.GetInput(2)).Return(OrphanAction.Cancel);

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.OrphanRecords(messages);

            Assert.AreEqual(OrphanActionResultStatus.Cancel, result.Status);
            repository.AssertWasNotCalled(a => a.UpdateRowAsUnowned(Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            auditor.AssertWasNotCalled(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything));
        }

        [Test]
        public void Test_Orphan_Records_When_Auditor_Throws_Exception()
        {
            var message = GetOwnedRecord();
            var messages = new List<IMessage> { message, message };

            repository.Expect(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId))).Return(true).Repeat.Twice();
            input.Expect(i => i.GetInput(2)).Return(OrphanAction.Orphan);
            // As in the claim case, a throwing auditor must not change the Success status or stop
            // the second record from being updated and audited.
            auditor.Expect(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything)).Throw(new Exception("fork"));

            sut = new OrphanedRecordBusinessLogic(user, logger, repository, auditor, messageUpdater, input);
            var result = sut.OrphanRecords(messages);
            Assert.AreEqual(OrphanActionResultStatus.Success, result.Status);

            var calls = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(user.UserId)));
            Assert.AreEqual(2, calls.Count);

            calls = auditor.GetArgumentsForCallsMadeOn(a => a.OrphanRecord(Arg<AuditEntry>.Is.Anything));
            Assert.AreEqual(2, calls.Count);

            Test_Audit_Entry(message, calls[0][0] as AuditEntry, "OrphanRecord", user.EnterpriseId, null, user.PracticeId, null);
            Test_Audit_Entry(message, calls[1][0] as AuditEntry, "OrphanRecord", user.EnterpriseId, null, user.PracticeId, null);
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Mirrors the claim's IREM rewrite by running IRemEditorBL on the record's ModifiedIREM
        /// with the test user's enterprise and then practice, and returns the edited text.
        /// </summary>
        private String GetModifiedIRem(IMessageRow message)
        {
            var editor = new IRemEditorBL(message.ModifiedIREM, logger);

            editor.ChangeEnterprise(user.EnterpriseId);
            editor.ChangePractice(user.PracticeId);

            return editor.IRem;
        }

        /// <summary>
        /// Checks the audit entry for the given record: its QueueId in string form, person, message
        /// type and comments must match the record, matchType must be set, and the data trail must
        /// hold exactly two items, enterprise first and practice second, each with an empty
        /// Location. Claims pass null old values and orphans pass null new values.
        /// </summary>
        private void Test_Audit_Entry(IMessageRow message, AuditEntry auditEntry, String matchType, String enterpriseOldValue, String enterpriseNewValue, String practiceOldValue, String practiceNewValue)
        {
            Assert.IsNotNull(auditEntry);
            // AuditEntry.QueueId is compared through ToString because the record holds the id as a
            // string.
            Assert.AreEqual(auditEntry.QueueId.ToString(), message.QueueId);
            Assert.AreEqual(auditEntry.PersonId, message.PersonId);
            Assert.AreEqual(auditEntry.MessageType, message.Type);
            Assert.AreEqual(auditEntry.MatchType, matchType);
            // The record's Comments value is expected to be copied into HoldingTankReason.
            Assert.AreEqual(auditEntry.HoldingTankReason, message.Comments);
            Assert.AreEqual(auditEntry.DataTrail.Count, 2);
            Assert.AreEqual(auditEntry.DataTrail[0].Description, "Enterprise ID");
            Assert.AreEqual(auditEntry.DataTrail[0].Field, "enterprise_id");
            Assert.AreEqual(auditEntry.DataTrail[0].Location, String.Empty);
            Assert.AreEqual(auditEntry.DataTrail[0].NewValue, enterpriseNewValue);
            Assert.AreEqual(auditEntry.DataTrail[0].OldValue, enterpriseOldValue);
            Assert.AreEqual(auditEntry.DataTrail[1].Description, "Practice ID");
            Assert.AreEqual(auditEntry.DataTrail[1].Field, "practice_id");
            Assert.AreEqual(auditEntry.DataTrail[1].Location, String.Empty);
            Assert.AreEqual(auditEntry.DataTrail[1].NewValue, practiceNewValue);
            Assert.AreEqual(auditEntry.DataTrail[1].OldValue, practiceOldValue);
        }

        /// <summary>
        /// Builds an unowned lab-review row whose original and modified IREM are generated
        /// separately but from the same helper, so GetModifiedIRem can derive the expected edited
        /// IREM from it.
        /// </summary>
        private IMessageRow GetOrphanedRecord()
        {
            // PersonId is a new Guid on each call, so the audit check compares against the row's
            // own value rather than a fixed constant.
            return new MessageRowTestHelper
            {
                QueueId = "00000000-0000-0000-0000-000000000000",
                State = QueueEntryState.State.Unowned,
                Type = Purpose.MatchingLabReview.ToString(),
                OriginalIREM = IRemXDocumentHelper.CreateIRemWithMultipleLabs().ToString(),
                ModifiedIREM = IRemXDocumentHelper.CreateIRemWithMultipleLabs().ToString(),
                Comments = "These Are Comments",
                PersonId = Guid.NewGuid()
            };
        }

        /// <summary>
        /// Built the same way as the orphaned row but without any IREM content, since the orphan
        /// path exercised in these tests neither stubs nor checks an IREM edit.
        /// </summary>
        private IMessageRow GetOwnedRecord()
        {
            // The bulk orphan tests put this same instance in the list twice, so both entries
            // share one QueueId and one PersonId.
            return new MessageRowTestHelper
            {
                QueueId = "00000000-0000-0000-0000-000000000000",
                State = QueueEntryState.State.Unowned,
                Type = Purpose.MatchingLabReview.ToString(),
                Comments = "These Are Comments",
                PersonId = Guid.NewGuid()
            };
        }

        #endregion
    }
}
