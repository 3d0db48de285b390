/*
 * Checks that CommitDeleteBusinessLogic rejects a null logger, repository, auditor or user at
 * construction, and that Delete marks queue messages as deleted through the repository, records an
 * audit entry and reports how many it removed. SetUp builds new mocks, a user helper with id "33"
 * and an empty selection before every test. Each test then sets its repository expectations,
 * constructs the class, calls Delete and inspects the result and the recorded calls. The
 * repository expectations use the number 33, so they match only if the user's id reaches the
 * repository as that value.
 */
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
using NUnit.Framework;

using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    [TestFixture]
    public class TestCommitDeleteBusinessLogic
    {
        private CommitDeleteBusinessLogic sut;
        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private IAuditor auditor;
        private UserTestHelper user;
        /// <summary>
        /// Messages passed to Delete; SetUp replaces the list before each test, so additions from
        /// one test never carry into the next.
        /// </summary>
        private List<IMessage> selection;

        [SetUp]
        public void SetUp()
        {
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            this.auditor = MockRepository.GenerateMock<IAuditor>();
            this.user = new UserTestHelper("33");
            this.selection = new List<IMessage>();
        }

        /// <summary>
        /// ExpectedException makes the test pass only when the constructor throws
        /// ArgumentNullException; the three null tests after it follow the same pattern with a
        /// different argument.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            this.logger = null;
            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;
            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            this.auditor = null;
            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;
            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
        }

        [Test]
        public void Test_Delete_Empty_List()
        {
            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
            // A fresh list rather than the shared selection; with nothing to delete no repository
            // expectation is set, and the count must be zero.
            var result = this.sut.Delete(new List<IMessage>());

            Assert.AreEqual(0, result.DeletedCount);
        }



        /// <summary>
        /// Queue ids in the hyphenated form that Guid.ToString gives, since Test_Delete compares
        /// one against the audit entry's QueueId; the two ids differ only in the last digit.
        /// </summary>
        private string queueId1 = "00000000-0000-0000-0000-000000000000";
        private string queueId2 = "00000000-0000-0000-0000-000000000001";
        

        [Test]
        public void Test_Only_Deletes_Valid_Messages()
        {
            // Repeat.Any lets this stub answer true however often it is called, so the count
            // assertion, not the stub, decides how many of the three states the test accepts.
            this.repository.Expect(r => r.UpdateRowAsDeleted(this.queueId1, 33))
                .Return(true).Repeat.Any();

            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
           

            // All three messages share one queue id and differ only in state; the test expects
            // only one of them to be counted as deleted.
            this.selection.Add(MessageTestHelper.GetMessage(queueId1, QueueEntryState.State.InQueue));
            this.selection.Add(MessageTestHelper.GetMessage(queueId1, QueueEntryState.State.Exported));
            this.selection.Add(MessageTestHelper.GetMessage(queueId1, QueueEntryState.State.HoldingTank));

            CommitDeleteResult result = this.sut.Delete(selection);

            Assert.AreEqual(1, result.DeletedCount);
        }

        [Test]
        public void Test_Delete()
        {
            this.repository.Expect(r => r.UpdateRowAsDeleted(this.queueId1, 33))
                            .Return(true);

            this.selection.Add(MessageTestHelper.GetMessage(queueId1, QueueEntryState.State.HoldingTank));

            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);

            var result = this.sut.Delete(selection); 

            this.repository.AssertWasCalled(r => r.UpdateRowAsDeleted(this.queueId1, 33));

            // Check audit argument
            var entry = (((IList<object[]>)this.auditor.GetArgumentsForCallsMadeOn(a => a.Delete((AuditEntry)null)))[0])[0] as AuditEntry;

            // The entry built for a deletion is expected to carry no data trail, no reason and no
            // message type, an empty person id, the match type "Delete" and the message's queue
            // id.
            Assert.AreEqual(0, entry.DataTrail.Count);
            Assert.AreEqual(null, entry.HoldingTankReason);
            Assert.AreEqual("Delete", entry.MatchType);
            Assert.AreEqual(null, entry.MessageType);
            Assert.AreEqual(Guid.Empty.ToString(), entry.PersonId.ToString());
            Assert.AreEqual(queueId1, entry.QueueId.ToString());

            Assert.AreEqual(1, result.DeletedCount);
        }


        [Test]
        public void Test_Multiple_Delete()
        {
            this.repository.Expect(r => r.UpdateRowAsDeleted(this.queueId1, 33))
                .Return(true);

            this.repository.Expect(r => r.UpdateRowAsDeleted(this.queueId2, 33))
                .Return(true);

            this.selection.Add(MessageTestHelper.GetMessage(queueId1, QueueEntryState.State.HoldingTank));
            this.selection.Add(MessageTestHelper.GetMessage(queueId2, QueueEntryState.State.HoldingTank));

            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
            var result = this.sut.Delete(selection);

            // Both ids must reach the repository with the user's 33; the order of the calls is not
            // checked.
            this.repository.AssertWasCalled(r => r.UpdateRowAsDeleted(this.queueId1, 33));
            this.repository.AssertWasCalled(r => r.UpdateRowAsDeleted(this.queueId2, 33));
            Assert.AreEqual(2, result.DeletedCount); 
        }

        [Test]
        public void Test_Exception_Is_Caught_And_Execution_Continues()
        {
            // The first update reports false rather than throwing; the test expects Delete to
            // still go on to the second id and to count only the update that returned true.
            this.repository.Expect(r => r.UpdateRowAsDeleted(this.queueId1, 33))
                .Return(false)
                .Repeat.Once();

            this.repository.Expect(r => r.UpdateRowAsDeleted(this.queueId2, 33))
                .Return(true)
                .Repeat.Once();

            this.selection.Add(MessageTestHelper.GetMessage(queueId1, QueueEntryState.State.HoldingTank));
            this.selection.Add(MessageTestHelper.GetMessage(queueId2, QueueEntryState.State.HoldingTank));

            this.sut = new CommitDeleteBusinessLogic(this.logger, this.repository, this.auditor, this.user);
            var result = this.sut.Delete(selection);

            this.repository.AssertWasCalled(r => r.UpdateRowAsDeleted(this.queueId1, 33));
            this.repository.AssertWasCalled(r => r.UpdateRowAsDeleted(this.queueId2, 33));

            Assert.AreEqual(1, result.DeletedCount);
        }
    }
}
