/*
 * Checks how BatchGuiPermissionsEngine.CreateMenuState turns a batch selection and user
 * permissions into menu flags. A fresh engine is built before each test. Each test then assigns
 * the shared selection and userPermissions fields, calls CreateMenuState once and asserts all
 * seven flags. Selections are lists of mocked IBatch whose State is Successful or New, and
 * permissions come from UserPermissionsHelper with seven booleans.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.Interfaces.QueueManager.Permissions;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Permissions
{
    [TestFixture]
    public class TestBatchGuiPermissionsEngine
    {
        #region SUT

        BatchGuiPermissionsEngine sut;

        #endregion

        #region Arguments

        /// <summary>
        /// These fields persist on the fixture instance between tests, so each test assigns what it
        /// reads. The null-permissions test passes null literally rather than relying on
        /// userPermissions.
        /// </summary>
        List<IBatch> selection;
        IUserPermissions userPermissions;

        #endregion

        [SetUp]
        public void SetUp()
        {
            sut = new BatchGuiPermissionsEngine();
        }

        #region Null User Permissions

        [Test]
        public void Test_Null_User_Permissions()
        {
            selection = GetFinishableSelection();

            // Every flag is expected to be false even though the selection is finishable, so a
            // null permission object must disable the whole menu.
            var result = sut.CreateMenuState(selection, null);

            Assert.AreEqual(result.AutoUpdateEnabled, false);
            Assert.AreEqual(result.BatchProcessingEnabled, false);
            Assert.AreEqual(result.FinishEnabled, false);
            Assert.AreEqual(result.NewClinicalSummaryEnabled, false);
            Assert.AreEqual(result.NewQRDAEnabled, false);
            Assert.AreEqual(result.RefreshEnabled, false);
            Assert.AreEqual(result.ViewRunningBatchesEnabled, false);
        }

        [Test]
        public void Test_User_Permissions_With_Batch_Export_Disabled()
        {
            // Only the sixth of the seven flags is false, yet every menu entry is expected to be
            // disabled, so that one permission gates the whole menu.
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, false, true);
            selection = GetFinishableSelection();

            var result = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(result.AutoUpdateEnabled, false);
            Assert.AreEqual(result.BatchProcessingEnabled, false);
            Assert.AreEqual(result.FinishEnabled, false);
            Assert.AreEqual(result.NewClinicalSummaryEnabled, false);
            Assert.AreEqual(result.NewQRDAEnabled, false);
            Assert.AreEqual(result.RefreshEnabled, false);
            Assert.AreEqual(result.ViewRunningBatchesEnabled, false);
        }

        #endregion

        #region Finishable Selection

        [Test]
        public void Test_Finishable_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection = GetFinishableSelection();

            var result = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(result.AutoUpdateEnabled, true);
            Assert.AreEqual(result.BatchProcessingEnabled, true);
            Assert.AreEqual(result.FinishEnabled, true);
            Assert.AreEqual(result.NewClinicalSummaryEnabled, true);
            Assert.AreEqual(result.NewQRDAEnabled, true);
            Assert.AreEqual(result.RefreshEnabled, true);
            Assert.AreEqual(result.ViewRunningBatchesEnabled, true);
        }

        #endregion

        #region Non-Finishable Selection

        [Test]
        public void Test_Non_Finishable_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            // The selection is a single batch in State New. Compared with the finishable case,
            // only FinishEnabled changes to false, so finishing depends on the batch states while
            // the other entries depend on permissions alone.
            selection = GetNewSelection();

            var result = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(result.AutoUpdateEnabled, true);
            Assert.AreEqual(result.BatchProcessingEnabled, true);
            Assert.AreEqual(result.FinishEnabled, false);
            Assert.AreEqual(result.NewClinicalSummaryEnabled, true);
            Assert.AreEqual(result.NewQRDAEnabled, true);
            Assert.AreEqual(result.RefreshEnabled, true);
            Assert.AreEqual(result.ViewRunningBatchesEnabled, true);
        }

        #endregion

        #region Helper Methods

        private List<IBatch> GetFinishableSelection()
        {
            // The selection holds two Successful batches, so the engine has to accept a
            // multi-batch selection as finishable.
            return new List<IBatch> {GetSuccessfulBatch(), GetSuccessfulBatch()};
        }

        private List<IBatch> GetNewSelection()
        {
            return new List<IBatch> {GetNewBatch()};
        }

        private IBatch GetSuccessfulBatch()
        {
            var mockBatch = MockRepository.GenerateMock<IBatch>();
            // With no Repeat clause, Rhino Mocks sets this expectation for a single call. Later
            // reads of State on this dynamic mock fall back to the enum's default value.
            mockBatch.Expect(b => b.State).Return(QuaviNiatryState.State.Successful);

            return mockBatch;
        }

        private IBatch GetNewBatch()
        {
            var mockBatch = MockRepository.GenerateMock<IBatch>();
            mockBatch.Expect(b => b.State).Return(QuaviNiatryState.State.New);

            return mockBatch;
        }

        #endregion
    }
}
