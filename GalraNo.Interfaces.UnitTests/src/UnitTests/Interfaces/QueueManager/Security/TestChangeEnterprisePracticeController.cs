/*
 * NUnit tests for ChangeEnterprisePracticeController, using Rhino Mocks for the UI and repository
 * and the hand-written UserTestHelper as the user. SetUp creates a fresh user, UI mock and
 * repository mock before every test. Tests may replace any of these before constructing the
 * controller, so construction has to come after the replacement. The constructor tests pass one
 * null argument each. The other tests check what the controller asks of the repository and UI, the
 * status it returns, and whether it called the user's practice change, which they read through
 * ChangePracticeCallCount.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Security;
using GalraNo.Interfaces.QueueManager.Security;
using GalraNo.Interfaces.QueueManager.UI;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Security
{
    [TestFixture]
    public class TestChangeEnterprisePracticeController
    {
        #region Setup

        /// <summary>
        /// Built inside each test rather than in SetUp, because most tests first swap in a user
        /// with specific ids.
        /// </summary>
        private ChangeEnterprisePracticeController sut;

        /// <summary>
        /// A concrete fake rather than a mock, so the tests can read the call count and the
        /// practice id and name it stored.
        /// </summary>
        private UserTestHelper user;
        private IChangeEnterprisePracticeUI ui;
        private IEnterprisePracticeRepository repository;

        [SetUp]
        public void SetUp()
        {
            this.user = new UserTestHelper();
            this.ui = MockRepository.GenerateMock<IChangeEnterprisePracticeUI>();
            this.repository = MockRepository.GenerateMock<IEnterprisePracticeRepository>();
        }
        #endregion Setup

        #region Constructor Tests

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            // With ExpectedException, the test passes only if the constructor throws
            // ArgumentNullException; nothing after the constructor call is checked.
            this.user = null;
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_UI_Throws_Exception()
        {
            this.ui = null;
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);
        }
        #endregion Constructor Tests

        #region Initialize Tests
        [Test]
        public void Test_Initialize()
        {
            List<EnterprisePracticePair> pairs = this.GetEnterprisePracticePairList();
            // User id "99", enterprise "51", practice "33". The repository expectation below is
            // keyed on "99", so the lookup must use the user's id.
            this.user = new UserTestHelper("99", "51", "33");

            // The returned list is empty, so this test checks the calls made, not how the pairs
            // are grouped.
            this.repository.Expect(r => r.GetEnterprisePracticesForUser("99")).Return(pairs);
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);

            this.sut.Initialize();

            this.repository.AssertWasCalled(r => r.GetEnterprisePracticesForUser("99"));
            this.ui.AssertWasCalled(u => u.SetUI(Arg<List<Enterprise>>.Is.Anything));
            this.ui.AssertWasCalled(u => u.SetSelected(Arg<EnterprisePracticePair>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per call, so [0][0] is the
            // first argument of the first SetSelected call. Even with no pairs, it is expected to
            // carry the user's current 51/33.
            var pair = this.ui.GetArgumentsForCallsMadeOn(u => u.SetSelected(Arg<EnterprisePracticePair>.Is.Anything))[0][0] as EnterprisePracticePair;
            Assert.AreEqual(pair.EnterpriseId, "51");
            Assert.AreEqual(pair.PracticeId, "33");
        }
        #endregion Initialize Tests

        #region ChangeEnterpriseTests
        [Test]
        public void Test_Change_Enterprise_Practice_With_Null_Selection()
        {
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);

            // A null selection is expected to give NoSelection without touching the user.
            this.ui.Expect(u => u.GetSelected()).Return(null);
            ChangePracticeReturnStatus retStatus = this.sut.ChangeEnterprisePractice();

            Assert.AreEqual(retStatus.Status, ChangePracticeStatus.NoSelection);
            // A count of zero shows that ChangePracticeReturnSuccess was never invoked.
            Assert.AreEqual(this.user.ChangePracticeCallCount, 0);
        }

        [Test]
        public void Test_Change_Enterprise_Practice_With_Current_Enterprise_And_Practice()
        {
            // The user is already on enterprise 5, practice 7, the same as the selected pair. The
            // test expects Successful with no change call, so selecting the current pair is a
            // no-op.
            this.user = new UserTestHelper(String.Empty, "5", "7");
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);
            var pair = new EnterprisePracticePair() { EnterpriseId = "5", PracticeId = "7" };

            this.ui.Expect(u => u.GetSelected()).Return(pair);
            ChangePracticeReturnStatus retStatus = this.sut.ChangeEnterprisePractice();

            Assert.AreEqual(retStatus.Status, ChangePracticeStatus.Successful);
            Assert.AreEqual(this.user.ChangePracticeCallCount, 0);
        }

        [Test]
        public void Test_Change_Enterprise_Practice_Returns_Error_When_Change_Fails()
        {
            // The user is on 6/8 and the selection is 5/7, so a change is needed. The fake is set
            // to answer Error, and the test expects that status to be passed back unchanged.
            this.user = new UserTestHelper(String.Empty, "6", "8", ChangePracticeStatus.Error, "Sample Medical Group");
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);
            var pair = new EnterprisePracticePair() { EnterpriseId = "5", PracticeId = "7" };

            this.ui.Expect(u => u.GetSelected()).Return(pair);
            ChangePracticeReturnStatus retStatus = this.sut.ChangeEnterprisePractice();
            Assert.AreEqual(retStatus.Status, ChangePracticeStatus.Error);
        }

        [Test]
        public void Test_Change_Enterprise_Practice()
        {
            this.user = new UserTestHelper(String.Empty, "6", "8", ChangePracticeStatus.Successful, "Sample Medical Group");
            this.sut = new ChangeEnterprisePracticeController(this.user, this.ui, this.repository);
            var pair = new EnterprisePracticePair() { EnterpriseId = "5", PracticeId = "7", PracticeName = "NewPractice" };

            this.ui.Expect(u => u.GetSelected()).Return(pair);
            ChangePracticeReturnStatus retStatus = this.sut.ChangeEnterprisePractice();
            Assert.AreEqual(retStatus.Status, ChangePracticeStatus.Successful);
            // The fake sets PracticeId to "7" inside ChangePracticeReturnSuccess. PracticeName has
            // a public setter that the fake never assigns, so "NewPractice" must have been set by
            // the controller.
            Assert.AreEqual(this.user.PracticeId, pair.PracticeId);
            Assert.AreEqual(this.user.PracticeName, pair.PracticeName);
        }
        #endregion ChangeEnterpriseTests

        #region Helpers
        /// <summary>
        /// Always empty; Test_Initialize relies only on the call pattern.
        /// </summary>
        private List<EnterprisePracticePair> GetEnterprisePracticePairList()
        {
            return new List<EnterprisePracticePair>();
        }
        #endregion Helpers
    }
}
