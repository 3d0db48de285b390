using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Contracts.UI.OrphanedView;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    [TestFixture]
    internal class TestOrphanedViewController
    {
        /// <summary>
        /// Created inside each test instead of in Setup, so the null-argument tests can clear one
        /// dependency before construction.
        /// </summary>
        private OrphanedViewController sut;
        private ICoreLogger logger;
        private IOrphanedRecordBusinessLogic bl;
        private IIntrfQueueRepository repository;
        private IOrphanedViewGridUI gridUI;
        private IPreferences preferences;
        private IRowCountListener rowCountListener;

        /// <summary>
        /// Fresh mocks for every test, so expectations and recorded calls never carry over between
        /// tests.
        /// </summary>
        [SetUp]
        public void Setup()
        {
            logger = MockRepository.GenerateMock<ICoreLogger>();
            bl = MockRepository.GenerateMock<IOrphanedRecordBusinessLogic>();
            repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            gridUI = MockRepository.GenerateMock<IOrphanedViewGridUI>();
            preferences = MockRepository.GenerateMock<IPreferences>();
            rowCountListener = MockRepository.GenerateMock<IRowCountListener>();
        }

        /// <summary>
        /// Each null-dependency test clears a single argument, so each constructor guard is checked
        /// on its own while the other five stay valid.
        /// </summary>
        [Test]
        [ExpectedException(typeof (ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // Given a null logger
            logger = null;

            // When we initialize the SUT
            // Then we should get an exception
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
        }

        [Test]
        [ExpectedException(typeof (ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            // Given a null repository
            repository = null;

            // When we initialize the SUT
            // Then we should get an exception
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Grid_UI_Throws_Exception()
        {
            // Given a null grid UI
            gridUI = null;

            // When we initialize the SUT
            // Then we should get an exception
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
        }

        [Test]
        [ExpectedException(typeof (ArgumentNullException))]
        public void Test_Null_Preferences_Throws_Exception()
        {
            // Given a null preferences
            preferences = null;

            // When we initialize the SUT
            // Then we should get an exception
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Row_Count_Listener_Throws_Exception()
        {
            // Given a null row count listener
            rowCountListener = null;

            // When we initialize the SUT
            // Then we should get an exception
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
        }

        [Test]
        [ExpectedException(typeof (ArgumentNullException))]
        public void Test_Null_Orphaned_Record_Business_Logic_Throws_Exception()
        {
            // Given a null orphaned record business logic
            bl = null;

            // When we initialize the SUT,
            // Then we should get an exception
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
        }

        [Test]
        public void Test_Initialize()
        {
            // Given known filters
            var filters = GetFilters();

            // Repeat.Any lets the controller read the filters and row limit as often as it likes;
            // without it a second read would return null or zero and the repository expectations
            // keyed on these exact values would no longer match.
            gridUI.Expect(g => g.ActiveFilterSummaryList).Return(filters).Repeat.Any();
            // The 300 returned here must equal the limit passed to GetQueueInterfaceOrphanTable
            // below, otherwise the stub does not match and the table call returns the default
            // value.
            preferences.Expect(p => p.MaxRowsViewable).Return(300).Repeat.Any();

            // Given a known orphaned interface queue table
            repository.Expect(r => r.GetQueueInterfaceOrphanTable(filters, 300)).Return(null);

            // Given a known orphaned interface queue count
            repository.Expect(r => r.GetQueueInterfaceOrphanTableCount(filters)).Return(433);

            // When we initialize the SUT
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
            // Initialize is expected to run the same load as Refresh: fetch the table with the
            // active filters and row limit, attach it to the grid, then report visible and total
            // counts.
            sut.Initialize();

            // Then the orphaned interface queue table should be attached to the UI,
            // And the row count details updated
            gridUI.AssertWasCalled(g => g.SetSmartDataTable(null));
            // The visible count is 0 because the stubbed table is null, while the total 433 comes
            // straight from the count query, so the two numbers are checked independently.
            rowCountListener.AssertWasCalled(l => l.SetVisibleAndTotalRowCounts(0, 433));
        }

        [Test]
        public void Test_Refresh()
        {
            // Given known filters
            var filters = GetFilters();

            gridUI.Expect(g => g.ActiveFilterSummaryList).Return(filters).Repeat.Any();
            preferences.Expect(p => p.MaxRowsViewable).Return(300).Repeat.Any();

            // Given a known orphaned interface queue table
            repository.Expect(r => r.GetQueueInterfaceOrphanTable(filters, 300)).Return(null);

            // Given a known orphaned interface queue count
            repository.Expect(r => r.GetQueueInterfaceOrphanTableCount(filters)).Return(433);

            // When we refresh the SUT
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
            // Refresh is exercised on a freshly built controller with no Initialize call first, so
            // it must not depend on state that only Initialize sets up.
            sut.Refresh();

            // Then the orphaned interface queue table should be attached to the UI,
            // And the row count details updated
            gridUI.AssertWasCalled(g => g.SetSmartDataTable(null));
            rowCountListener.AssertWasCalled(l => l.SetVisibleAndTotalRowCounts(0, 433));
        }

        [Test]
        public void Test_Claim_Ownership_Success()
        {
            // Given we have selected rows
            gridUI.Expect(g => g.CheckedVisibleQueueIds).Return(GetSelectedIds());

            // Given the orphaned record business logic ClaimOrphanedRecords returns success
            bl.Expect(b => b.ClaimOrphanedRecords(GetSelectedIds()))
              .Return(new OrphanActionResult { Status = OrphanActionResultStatus.Success, Errors = new List<string>() });

            // When we Claim Ownership on the orphaned records
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
            // The expectation on ClaimOrphanedRecords matches by list contents, since
            // GetSelectedIds builds a new list on each call; the controller must pass the checked
            // ids from the grid through as they are.
            var result = sut.ClaimOwnerShip();

            // Then the result status should be success
            Assert.AreEqual(result.Status, OrphanActionResultStatus.Success);
        }
        
        [Test]
        public void Test_Claim_Ownership_Failure()
        {
            // Given we have selected rows
            gridUI.Expect(g => g.CheckedVisibleQueueIds).Return(GetSelectedIds());

            // Given the orphaned record business logic ClaimOrphanedRecords returns a failed status and an error
            bl.Expect(b => b.ClaimOrphanedRecords(GetSelectedIds()))
              .Return(new OrphanActionResult
              {
                  Status = OrphanActionResultStatus.Fail,
                  Errors = new List<string> { "This is an Error" }
              });

            // When we Claim Ownership on the orphaned records
            sut = new OrphanedViewController(logger, bl, repository, gridUI, preferences, rowCountListener);
            var result = sut.ClaimOwnerShip();

            // Then the result status should be fail, with the error
            Assert.AreEqual(result.Status, OrphanActionResultStatus.Fail);
            // The errors returned by the business logic must reach the caller as they are, neither
            // dropped nor wrapped.
            Assert.AreEqual(result.Errors.Count, 1);
            Assert.AreEqual(result.Errors[0], "This is an Error");
        }

        #region Private Methods

        /// <summary>
        /// Returns a new list on every call; the same instance is shared between the grid stub and
        /// the repository expectations within a test so the argument matching holds.
        /// </summary>
        private List<ActiveFilterSummary> GetFilters()
        {
            return new List<ActiveFilterSummary>
            {
                new ActiveFilterSummary("Alias1", "Value1", typeof(string)),
                new ActiveFilterSummary("Alias2", "Value2", typeof(string))
            };
        }

        /// <summary>
        /// Three fixed ids, recreated on each call so that matching in expectations depends on
        /// equal contents rather than on the same list.
        /// </summary>
        private List<string> GetSelectedIds()
        {
            return new List<string> { "Id1", "Id2", "Id3" };
        }

        #endregion Private Methods
    }
}
