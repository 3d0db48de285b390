/*
 * NUnit tests for RefreshBusinessLogic that run it against Rhino Mocks doubles of all eight
 * constructor dependencies. SetUp builds fresh mocks before every test. Each test then changes the
 * fields it needs, by nulling one or by setting return values, and only after that constructs the
 * class under test. Eight tests check that every constructor argument is guarded against null. Two
 * tests drive Refresh: one shows that a user lacking the first permission flag causes no
 * repository, grid or listener calls, and the other traces repository results through to the grid
 * and both listeners.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    using System;
    using System.Collections.Generic;

    using Data;

    using GalraNo.Interfaces.QueueManager.LocalUserSettings;

    using NUnit.Framework;

    using Rhino.Mocks;

    using Core.Logging;

    using IIntrfQueueRepository = GalraNo.Interfaces.QueueManager.Contracts.Database.IIntrfQueueRepository;

    using ILocalUserSettings = GalraNo.Interfaces.QueueManager.Contracts.LocalUserSettings.ILocalUserSettings;

    using IUser = GalraNo.Interfaces.QueueManager.Contracts.Permissions.IUser;

    using IGridUI = GalraNo.Interfaces.QueueManager.Contracts.UI.IGridUI;

    using RefreshBusinessLogic = GalraNo.Interfaces.QueueManager.BusinessLogic.RefreshBusinessLogic;

    using ActiveFilterSummary = GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.ActiveFilterSummary;

    using UserPermissionsHelper = GalraNo.Interfaces.QueueManager.Permissions.UserPermissionsHelper;

    /// <summary>
    /// A new instance of this fixture's state is prepared per test by SetUp, so field changes made
    /// inside one test do not leak into the next.
    /// </summary>
    [TestFixture]
    public class TestRefreshBusinessLogic
    {
        /// <summary>
        /// Left unassigned by SetUp because each test must finish adjusting the dependency fields
        /// before the constructor runs; the constructor captures whatever the fields hold at that
        /// moment.
        /// </summary>
        private RefreshBusinessLogic sut;

        /// <summary>
        /// Dependency fields are mocks from SetUp by default; a test overwrites one with null or
        /// adds expectations to it before building the sut.
        /// </summary>
        private IUser user;
        private IGridUI gridUI;
        private IIntrfQueueRepository repository;
        private ILocalUserSettings localUserSettings;
        private ICoreLogger logger;
        private GalraNo.Interfaces.QueueManager.Contracts.Preferences.IPreferences preferences;
        private GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication.IRowCountListener rowCountListener;
        private GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication.IOrphanedRecordsListener orphanedRecordsListener;

        /// <summary>
        /// GenerateMock gives AAA-style mocks: calls without a configured return yield the type's
        /// default value, and calls can be checked afterwards with AssertWasCalled or
        /// AssertWasNotCalled.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.user = MockRepository.GenerateMock<GalraNo.Interfaces.QueueManager.Contracts.Permissions.IUser>();
            this.gridUI = MockRepository.GenerateMock<GalraNo.Interfaces.QueueManager.Contracts.UI.IGridUI>();
            this.repository =
                MockRepository.GenerateMock<GalraNo.Interfaces.QueueManager.Contracts.Database.IIntrfQueueRepository>();
            this.localUserSettings =
                MockRepository.GenerateMock<GalraNo.Interfaces.QueueManager.Contracts.LocalUserSettings.ILocalUserSettings>();
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.preferences = MockRepository.GenerateMock<GalraNo.Interfaces.QueueManager.Contracts.Preferences.IPreferences>();
            this.rowCountListener = MockRepository.GenerateMock<GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication.IRowCountListener>();
            this.orphanedRecordsListener =
                MockRepository.GenerateMock<GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication.IOrphanedRecordsListener>();
        }

        /// <summary>
        /// Passes only if the constructor throws ArgumentNullException; with every other argument a
        /// live mock, the null user is the only argument that can trigger it.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            // GIVEN that the user is null
            this.user = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// Same pattern as the user test, with only the grid UI argument set to null.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Grid_UI_Throws_Exception()
        {
            // GIVEN that the grid UI is null
            this.gridUI = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// Only the repository argument is null here; the other seven stay as mocks from SetUp.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            // GIVEN that the repository is null
            this.repository = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// Only the local user settings argument is null; the expected exception type is checked,
        /// not its parameter name.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Local_User_Settings_Throws_Exception()
        {
            // GIVEN that the localUserSettings object is null
            this.localUserSettings = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// Only the logger argument is null; the test has no assertions because the
        /// ExpectedException attribute is the check.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // GIVEN that the logger is null
            this.logger = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// Only the preferences argument is null; the other seven constructor arguments are the
        /// SetUp mocks.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Preferences_Throws_Exception()
        {
            // GIVEN that the preferences object is null
            this.preferences = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// Only the row count listener argument is null; a different exception type, or no
        /// exception, fails the test.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Row_Count_Listener_Throws_Exception()
        {
            // GIVEN that the row count listener is null
            this.rowCountListener = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// Only the orphaned records listener, the last constructor argument, is null.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Orphaned_Records_Listener_Throws_Exception()
        {
            // GIVEN that the orphaned records listener is null
            this.orphanedRecordsListener = null;

            // WHEN the instance is created
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // THEN an exception is thrown
        }

        /// <summary>
        /// The first of the seven permission flags is false and the other six are true, so this
        /// test isolates that flag as the gate for Refresh. Repeat.Any lets Permissions be read any
        /// number of times.
        /// </summary>
        [Test]
        public void Test_Refresh_Requires_View_Permissions()
        {
            // GIVEN that the user does not have view permissions
            this.user.Expect(u => u.Permissions).Return(UserPermissionsHelper.GetUserPermissions(false,
                                                                                                 true,
                                                                                                 true,
                                                                                                 true,
                                                                                                 true, true, true)).Repeat.Any();
            
            // WHEN the refresh method is called on the instance
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);

            // No repository, preferences or grid filter values are configured, so any call that
            // did happen would only return defaults; the assertions below detect such calls.
            this.sut.Refresh();
            
            // THEN the repository should not have been called
            // AND the grid UI object should not be called
            // AND the row count listener should not be called
            // AND the orphaned records listener should not be called
            this.repository.AssertWasNotCalled(r =>
                                               r.GetQueueInterfaceTable(Arg<string>.Is.Anything,
                                                                        Arg<string>.Is.Anything,
                                                                        Arg<List<ActiveFilterSummary>>.Is.Anything,
                                                                        Arg<int>.Is.Anything,
                                                                        Arg<bool>.Is.Anything));
            // Ensures the grid receives no table, not even a null one, when the permission check
            // fails.
            this.gridUI.AssertWasNotCalled(g => g.SetSmartDataTable(Arg<SmartDataTable>.Is.Anything));
            // Any call to SetVisibleAndTotalRowCounts, with any counts, fails the test.
            this.rowCountListener.AssertWasNotCalled(r => r.SetVisibleAndTotalRowCounts(Arg<int>.Is.Anything, Arg<int>.Is.Anything));
            // Any call to SetOrphanedRecordsIndication, true or false, fails the test.
            this.orphanedRecordsListener.AssertWasNotCalled(r => r.SetOrphanedRecordsIndication(Arg<bool>.Is.Anything));
        }

        [Test]
        public void Test_Refresh()
        {
            // GIVEN that we have valid IUser and IGridUI parameters,
            // and an active filter list
            List<ActiveFilterSummary> filterList = this.GetFilterList();

            // All seven permission flags are true, so the permission gate is passed and the
            // refresh work runs.
            this.user.Expect(u => u.Permissions).Return(UserPermissionsHelper.GetUserPermissions(true,
                                                                                                 true,
                                                                                                 true,
                                                                                                 true,
                                                                                                 true, true, true)).Repeat.Any();
            // These IDs must match the string arguments expected on the repository below; with
            // other values the configured calls would not match and the mock would return
            // defaults.
            this.user.Expect(u => u.EnterpriseId).Return("55").Repeat.Any();
            this.user.Expect(u => u.PracticeId).Return("11").Repeat.Any();

            // The grid hands out this exact list instance, and the same instance is used in the
            // repository expectations, so the argument match depends on the list being passed
            // through unchanged.
            this.gridUI.Expect(g => g.ActiveFilterSummaryList).Return(filterList).Repeat.Any();

            // 20 is the value expected as the row limit argument of GetQueueInterfaceTable.
            this.preferences.Expect(p => p.MaxRowsViewable).Return(20).Repeat.Any();

            // ViewNewest is true here, and the GetQueueInterfaceTable expectation below uses true
            // as its last argument.
            this.localUserSettings.Expect(l => l.MainApp).Return(this.GetMainAppSettings());

            // Returns a null table, so the grid assertion later expects SetSmartDataTable(null)
            // and the visible row count expected there is 0.
            this.repository.Expect(r => r.GetQueueInterfaceTable("55", "11", filterList, 20, true)).Return(null);
            // 63 is a nonzero orphan count, and the test expects the orphan indication to be set
            // to true.
            this.repository.Expect(r => r.GetQueueInterfaceOrphanTableCount(filterList)).Return(63);
            // 89 is the total row count expected as the second argument to the row count listener.
            this.repository.Expect(r => r.GetQueueInterfaceTableCount("55", "11", filterList)).Return(89);

            // WHEN the refresh method is called on the instance
            this.sut = new RefreshBusinessLogic(this.user,
                                                this.gridUI,
                                                this.repository,
                                                this.localUserSettings,
                                                this.logger,
                                                this.preferences,
                                                this.rowCountListener,
                                                this.orphanedRecordsListener);
            
            // The test never calls VerifyAllExpectations, so the Expect calls above only supply
            // return values; the AssertWasCalled lines below are what decide pass or fail.
            this.sut.Refresh();
            
            // THEN the grid UI object should be updated with the expected repository return value
            // AND the row count listener should be updated
            // AND the orphaned records listener should be updated
            this.gridUI.AssertWasCalled(g => g.SetSmartDataTable(null));
            // Worked through: the table is null, so 0 visible rows are expected, and the total of
            // 89 comes from GetQueueInterfaceTableCount.
            this.rowCountListener.AssertWasCalled(l => l.SetVisibleAndTotalRowCounts(0, 89));
            // With GetQueueInterfaceOrphanTableCount returning 63, the expected indication is
            // true.
            this.orphanedRecordsListener.AssertWasCalled(o => o.SetOrphanedRecordsIndication(true));
        }

        /// <summary>
        /// Holds two equal entries; the tests use the list only as an instance passed from the grid
        /// to the repository, so duplicate content does not matter here.
        /// </summary>
        private List<ActiveFilterSummary> GetFilterList()
        {
            return new List<ActiveFilterSummary>
            {
                new ActiveFilterSummary("Alias1", "Value1", typeof (string)),
                new ActiveFilterSummary("Alias1", "Value1", typeof (string))
            };
        }

        /// <summary>
        /// Supplies the MainApp settings read through localUserSettings, with only ViewNewest set
        /// and every other property left at its default.
        /// </summary>
        private MainAppSettings GetMainAppSettings()
        {
            return new MainAppSettings
                   {
                       ViewNewest = true
                   };
        }
    }
}
