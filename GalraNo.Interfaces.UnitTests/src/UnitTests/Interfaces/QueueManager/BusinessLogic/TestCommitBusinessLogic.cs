/*
 * Tests CommitBusinessLogic, which is built from a delete business logic and a reprocess business
 * logic, and whose Commit returns a CommitResult. The mocks return fixed results for one shared
 * selection list. The commit test checks that the hold, skip and success figures come from the
 * reprocess result.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    [TestFixture]
    public class TestCommitBusinessLogic
    {
        private ICommitDeleteBusinessLogic deleteBL;
        private IReprocessBusinessLogic reprocessBL;

        private CommitBusinessLogic sut;
        private List<IMessage> selection;

        [SetUp]
        public void SetUp()
        {
            selection = new List<IMessage> ();

            deleteBL = MockRepository.GenerateMock<ICommitDeleteBusinessLogic>();
            reprocessBL = MockRepository.GenerateMock<IReprocessBusinessLogic>();

            // Rhino Mocks matches these arguments with Equals, which for a List means the same
            // instance. Any other list would get the mock's default null instead of these results.
            deleteBL.Expect(d => d.Delete(selection))
                    .Return(new CommitDeleteResult {DeletedCount = 3});

            reprocessBL.Expect(r => r.Reprocess(selection))
                    .Return(new ReprocessResult {HoldCount = 2, Holds = new List<string>{"HoldId1", "HoldId2"}, SkipCount = 4, SuccessCount = 5});
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Constructor_Throws_Argument_Null_Exception_For_Delete_BL()
        {
            // Nulling only this field before construction makes clear which argument triggers the
            // exception.
            deleteBL = null;

            sut = new CommitBusinessLogic(deleteBL, reprocessBL);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Constructor_Throws_Argument_Null_Exception_For_Reprocess_BL()
        {
            reprocessBL = null;

            sut = new CommitBusinessLogic(deleteBL, reprocessBL);
        }

        [Test]
        public void Test_Commit()
        {
            sut = new CommitBusinessLogic(deleteBL, reprocessBL);

            CommitResult result = sut.Commit(selection);

            // The DeletedCount of 3 is not checked, and the asserted values are those set on the
            // ReprocessResult.
            Assert.AreEqual(2, result.HoldCount);
            Assert.AreEqual(2, result.Holds.Count);
            Assert.AreEqual("HoldId1", result.Holds[0]);
            Assert.AreEqual("HoldId2", result.Holds[1]);
            Assert.AreEqual(4, result.SkipCount);
            Assert.AreEqual(5, result.SuccessCount);
        }
    }
}
