/*
 * Checks that BatchGuiPermissionsMediator keeps a set of IBatchMenu listeners and, on
 * NewMessageSelection, asks its engine for a menu state and pushes it to each registered listener.
 * The engine and both listeners are mocks created fresh in SetUp. The engine mock has no set-up
 * for CreateMenuState, so it returns null, which is why every assertion expects
 * SetMenuState(null).
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.Interfaces.QueueManager.Permissions;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Permissions
{
    [TestFixture]
    public class TestBatchGuiPermissionsMediator
    {
        #region Set-Up

        BatchGuiPermissionsMediator sut;
        IBatchGuiPermissionsEngine permissionsEngine;

        IBatchMenu listener1;
        IBatchMenu listener2;

        [SetUp]
        public void SetUp()
        {
            permissionsEngine = MockRepository.GenerateMock<IBatchGuiPermissionsEngine>();
            listener1 = MockRepository.GenerateMock<IBatchMenu>();
            listener2 = MockRepository.GenerateMock<IBatchMenu>();

            sut = new BatchGuiPermissionsMediator(permissionsEngine);
        }

        #endregion

        #region Add Listener

        [Test]
        public void Test_Add_Listener()
        {
            sut.AddListener(listener1);

            sut.NewMessageSelection(new List<IBatch> { GetBatch() });

            // The cast gives the null argument the BatchMenuState type so the lambda binds to
            // SetMenuState, and Rhino then matches the recorded call on that null value.
            listener1.AssertWasCalled(x => x.SetMenuState((BatchMenuState)( null)));
        }

        #endregion

        #region Remove Listener

        [Test]
        public void Test_Remove_Listener()
        {
            sut.AddListener(listener1);

            sut.RemoveListener(listener1);

            sut.NewMessageSelection(new List<IBatch> { GetBatch() });

            // After RemoveListener, the listener gets no SetMenuState call on the next selection.
            listener1.AssertWasNotCalled(x => x.SetMenuState((BatchMenuState)(null)));
        }

        #endregion

        #region Broadcast To Multiple Listeners

        [Test]
        public void Test_Multiple_Listener_Broadcast()
        {
            var selection = new List<IBatch> { GetBatch() };

            sut.AddListener(listener1);
            sut.AddListener(listener2);

            sut.NewMessageSelection(selection);

            listener1.AssertWasCalled(x => x.SetMenuState((BatchMenuState)(null)));
            listener2.AssertWasCalled(x => x.SetMenuState((BatchMenuState)(null)));
            // The engine must receive the same list instance. No user permissions are given to the
            // mediator in these tests, and the assertion expects null for them.
            permissionsEngine.AssertWasCalled(x => x.CreateMenuState(selection,null));
        }

        #endregion

        #region Null Arguments

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void TestNullArgumentException()
        {
            sut = new BatchGuiPermissionsMediator(null);
        }

        #endregion

        #region Helper Methods

        private IBatch GetBatch()
        {
            // A plain Batch is enough because the mocked engine returns its default regardless of
            // the selection.
            return new Batch();
        }

        #endregion
    }
    
}
