/*
 * Checks that DeleteBusinessLogic rejects a null logger, repository or user at construction, and
 * that Delete hands each id in a list to the repository's holding-tank delete call together with
 * the user's number 33. SetUp builds new mocks, a user helper with id "33" and an empty id list
 * before every test, so each test starts from the same state.
 */
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    [TestFixture]
    public class TestDeleteBusinessLogic
    {
        private DeleteBusinessLogic sut;
        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private UserTestHelper user;
        /// <summary>
        /// Ids handed to Delete; replaced in SetUp so each test starts without ids.
        /// </summary>
        private List<string> idList; 

        [SetUp]
        public void SetUp()
        {
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            this.user = new UserTestHelper("33");
            this.idList = new List<string>();
        }

        /// <summary>
        /// The test passes only when the constructor throws ArgumentNullException; the two null
        /// tests after it follow the same pattern with a different argument.
        /// </summary>
        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            this.logger = null;
            this.sut = new DeleteBusinessLogic(this.logger, this.repository, this.user);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;
            this.sut = new DeleteBusinessLogic(this.logger, this.repository, this.user);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;
            this.sut = new DeleteBusinessLogic(this.logger, this.repository, this.user);
        }


        [Test]
        public void Test_Null_List_Returns()
        {
            this.sut = new DeleteBusinessLogic(this.logger, this.repository, this.user);
            // The cast picks the List<string> overload of Delete; the test passes only if a null
            // list raises no exception, and then checks that no holding-tank delete was made with
            // a null id.
            this.sut.Delete((List<string>)null);

            this.repository.AssertWasNotCalled(r => r.UpdateRowAsHoldingTankDeleted(null, 33));
        }

        [Test]
        public void Test_Delete()
        {
            // Each of the three ids must reach UpdateRowAsHoldingTankDeleted with the user's 33;
            // the repository has no expectations set, so only the arguments of the calls are
            // checked, not their results or order.
            this.idList.Add("1");
            this.idList.Add("2");
            this.idList.Add("3");

            this.sut = new DeleteBusinessLogic(this.logger, this.repository, this.user);
            this.sut.Delete(this.idList);

            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankDeleted("1", 33));
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankDeleted("2", 33));
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankDeleted("3", 33));
        }
    }
}
