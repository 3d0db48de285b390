/*
 * Tests RefreshBatchGridBL, which takes a user, a batch grid and a batch repository. Each
 * constructor argument must be non-null. RefreshBatches is expected to load the batch queue table
 * from the repository and pass it to the grid only when the user's permissions allow it. The
 * repository and grid are mocks, rebuilt before every test.
 */
using System;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    [TestFixture]
    public class TestRefreshBatchGridBL
    {
        private RefreshBatchGridBL sut;
        private IUser user;
        private IBatchGrid grid;
        private IBatchProcessingRepository repository;

        [SetUp]
        public void SetUp()
        {
            // The SetUp user has no permissions assigned, so each permission test builds its own
            // user and a new sut.
            user = new UserTestHelper("1", "2", "3");

            grid = MockRepository.GenerateMock<IBatchGrid>();
            repository = MockRepository.GenerateMock<IBatchProcessingRepository>();

            sut = new RefreshBatchGridBL(user, grid, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            sut = new RefreshBatchGridBL(null, grid, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Grid_Throws_Exception()
        {
            sut = new RefreshBatchGridBL(user, null, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            sut = new RefreshBatchGridBL(user, grid, null);
        }

        [Test]
        public void Test_Refresh_Batches()
        {
            // The table is requested with the user's second and third constructor values, "2" and
            // "3". Returning null lets the grid check below match that exact value.
            repository.Expect(
                r => r.GetBatchQueueTable("2", "3")).Return(null);

            var userWithPermission = new UserTestHelper("1", "2", "3");
            // Only the sixth of the seven flags is true, so that flag alone is enough to allow the
            // refresh.
            userWithPermission.Permissions = UserPermissionsHelper.GetUserPermissions(false, false, false, false, false,
                true, false);

            sut = new RefreshBatchGridBL(userWithPermission, grid, repository);
            sut.RefreshBatches();

            repository.AssertWasCalled(
                r => r.GetBatchQueueTable("2", "3"));

            // The grid must receive exactly what the repository returned, here null.
            grid.AssertWasCalled(g => g.SetSmartDataTable(null));
        }

        [Test]
        public void Test_Refresh_Batches_Without_Permissions()
        {
            repository.Expect(
                   r => r.GetBatchQueueTable("2", "3")).Return(null);

            var userWithPermission = new UserTestHelper("1", "2", "3");
            // Every flag except the sixth is true, which shows that no other flag allows the
            // refresh.
            userWithPermission.Permissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true,
                false, true);

            sut = new RefreshBatchGridBL(userWithPermission, grid, repository);
            sut.RefreshBatches();

            repository.AssertWasNotCalled(
                r => r.GetBatchQueueTable("2", "3"));

            grid.AssertWasNotCalled(g => g.SetSmartDataTable(null));
        }
    }
}
