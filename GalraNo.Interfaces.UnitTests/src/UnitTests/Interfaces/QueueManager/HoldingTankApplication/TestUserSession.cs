using System;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.HoldingTankApplication
{
    /// <summary>
    /// Tests for the user session.
    /// </summary>
    [TestFixture]
    public class TestUserSession
    {
        private IUser user;
        private IMessageSelectionMediator<IMessage> selectionMediator;
        private IGuiPermissionsMediator guiPermissionsMediator;
        private IAuditor auditor;
        private IMessageSelectionMediator<IBatch> batchSelection;
        private IBatchGuiPermissionsMediator batchPermissionsMediator;

        /// <summary>
        /// Sets up.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            // GenerateMock creates mocks that record calls, so AssertWasCalled can later verify
            // that the auditor was called; new mocks per test keep calls from one test out of the
            // next.
            user = MockRepository.GenerateMock<IUser>();
            selectionMediator = MockRepository.GenerateMock<IMessageSelectionMediator<IMessage>>();
            guiPermissionsMediator = MockRepository.GenerateMock<IGuiPermissionsMediator>();
            auditor = MockRepository.GenerateMock<IAuditor>();
            batchSelection = MockRepository.GenerateMock<IMessageSelectionMediator<IBatch>>();
            batchPermissionsMediator = MockRepository.GenerateMock<IBatchGuiPermissionsMediator>();
        }

        /// <summary>
        /// Tests the null user throws exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            // SetUp builds a fresh mock for every dependency, so each null test clears exactly one
            // field and the ArgumentNullException can only come from that argument.
            user = null;
            Logon();
        }

        /// <summary>
        /// Tests the null selection mediator throws exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Selection_Mediator_Throws_Exception()
        {
            selectionMediator = null;
            Logon();
        }

        /// <summary>
        /// Tests the null permissions mediator throws exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Permissions_Mediator_Throws_Exception()
        {
            guiPermissionsMediator = null;
            Logon();
        }

        /// <summary>
        /// Tests the null auditor throws exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            auditor = null;
            Logon();
        }

        /// <summary>
        /// Tests the null batch selection throws exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Batch_Selection_Throws_Exception()
        {
            batchSelection = null;
            Logon();
        }

        /// <summary>
        /// Tests the null batch mediator throws exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Batch_Mediator_Throws_Exception()
        {
            batchPermissionsMediator = null;
            Logon();
        }

        /// <summary>
        /// Tests the log off.
        /// </summary>
        [Test]
        public void Test_Log_Off()
        {
            // UserSession is reached through a shared Instance, so Logon must come first; the
            // auditor seen by Logoff is the one passed here, which is why the assertion can check
            // this test's mock.
            Logon();
            UserSession.Instance.Logoff();
            // Only the auditor call is asserted; signing off must be recorded by the auditor
            // regardless of what else Logoff does.
            auditor.AssertWasCalled(a => a.Logoff());
        }

        /// <summary>
        /// Logs on.
        /// </summary>
        private void Logon()
        {
            // The argument order must match the Logon signature; the six fields are passed
            // positionally, so swapping two of the same interface type would still compile but
            // test the wrong argument.
            UserSession.Instance.Logon(user, selectionMediator, guiPermissionsMediator, auditor,
                                       batchSelection, batchPermissionsMediator);
        }
    }
}
