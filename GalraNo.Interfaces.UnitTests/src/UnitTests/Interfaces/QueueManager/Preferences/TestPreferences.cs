/*
 * Checks that the Preferences class reads each preference from an IPreferenceRepository once and
 * then caches it. SetUp builds a fresh mock repository and a Preferences over it before every
 * test. Each preference test registers two expectations for one preference ID: the first call
 * returns a value and any later call throws. It then reads the property twice and verifies the
 * arguments of the repository call. A second read that reached the repository would throw, so
 * these tests fail unless the value is cached.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using NUnit.Framework;
using Rhino.Mocks;
using PreferencesImpl = GalraNo.Interfaces.QueueManager.Preferences.Preferences;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Preferences
{
    /// <summary>
    ///     Tests for the Preferences class.
    /// </summary>
    [TestFixture]
    public class TestPreferences
    {
        /// <summary>
        /// Runs before each test, so expectations set in one test do not carry over into another.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            repository = MockRepository.GenerateMock<IPreferenceRepository>();
            sut = new PreferencesImpl(repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            // Only the constructor call matters here; the test passes only if it throws
            // ArgumentNullException.
            repository = null;
            sut = new PreferencesImpl(repository);
        }

        [Test]
        public void Test_Update_Patient_XRef_Preference()
        {
            // The mock returns true rather than the default of false, so the first assertion shows
            // that the value comes from the repository.
            SetupRepositoryForPreferenceIDAndDefaultValue("1504", false);

            Assert.IsTrue(sut.UpdatePatientXRef);
            // The second read must be served from the cache; a repeated repository call would hit
            // the throwing expectation.
            Assert.IsTrue(sut.UpdatePatientXRef);

            // Pins both the ID and the default value, so a property wired to a different ID or
            // default does not pass.
            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1504", false));
        }

        [Test]
        public void Test_User_Notification_Preference()
        {
            SetupRepositoryForPreferenceIDAndDefaultValue("1508", false);

            Assert.IsTrue(sut.UserNotification);
            Assert.IsTrue(sut.UserNotification);

            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1508", false));
        }

        [Test]
        public void Test_Notify_Order_Creator_Preference()
        {
            SetupRepositoryForPreferenceIDAndDefaultValue("1507", false);

            Assert.IsTrue(sut.NotifyOrderCreator);
            Assert.IsTrue(sut.NotifyOrderCreator);

            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1507", false));
        }

        [Test]
        public void Test_Notify_Lab_Order_Provider_Preference()
        {
            SetupRepositoryForPreferenceIDAndDefaultValue("1501", false);

            Assert.IsTrue(sut.NotifyLabOrderProvider);
            Assert.IsTrue(sut.NotifyLabOrderProvider);

            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1501", false));
        }

        [Test]
        public void Test_Use_Simple_Lab_Notification_Preference()
        {
            SetupRepositoryForPreferenceIDAndDefaultValue("1503", false);

            Assert.IsTrue(sut.UseSimpleLabNotification);
            Assert.IsTrue(sut.UseSimpleLabNotification);

            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1503", false));
        }

        [Test]
        public void Test_Max_Rows_Viewable_Preference()
        {
            string maxRowsPreferenceId = "1518";
            // Integer preferences are read by ID alone, with no default argument, and the first
            // call yields 255.
            repository.Expect(r => r.GetIntPreferenceWithID(maxRowsPreferenceId)).Return(255).Repeat.Once();
            // Because it is registered after the one-shot expectation, this one only answers calls
            // made after 255 has been returned.
            repository.Expect(r => r.GetIntPreferenceWithID(maxRowsPreferenceId)).Throw(new Exception("Value Should Have Been Cached"));

            Assert.AreEqual(255, sut.MaxRowsViewable);
            Assert.AreEqual(255, sut.MaxRowsViewable);

            repository.AssertWasCalled(r => r.GetIntPreferenceWithID(maxRowsPreferenceId));
        }

        [Test]
        public void Test_Override_Agent_Workflow_Preference()
        {
            SetupRepositoryForPreferenceIDAndDefaultValue("1519", false);

            Assert.IsTrue(sut.OverrideAgentWorkflow);
            Assert.IsTrue(sut.OverrideAgentWorkflow);

            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1519", false));
        }

        [Test]
        public void Test_Override_Interface_User_Id_Preference()
        {
            SetupRepositoryForPreferenceIDAndDefaultValue("1520", false);

            Assert.IsTrue(sut.OverrideInterfaceUserId);
            Assert.IsTrue(sut.OverrideInterfaceUserId);

            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1520", false));
        }

        [Test]
        public void Test_Use_Transactions_On_Commit_Preference()
        {
            // This preference is read with a default of true, and the AssertWasCalled below pins
            // that default.
            SetupRepositoryForPreferenceIDAndDefaultValue("1755", true);

            Assert.IsTrue(sut.UseTransactionsOnCommit);
            Assert.IsTrue(sut.UseTransactionsOnCommit);

            repository.AssertWasCalled(r => r.GetBooleanPreferenceWithIDAndDefaultValue("1755", true));
        }

        /// <summary>
        ///     Sets up the repository to return true once and to throw on any further call.
        /// </summary>
        /// <param name="id">The preference ID.</param>
        /// <param name="defaultValue">The default value of the preference.</param>
        private void SetupRepositoryForPreferenceIDAndDefaultValue(string id, bool defaultValue)
        {
            // Repeat.Once makes this expectation answer a single call; any later matching call
            // falls to the throwing expectation below.
            repository.Expect(r => r.GetBooleanPreferenceWithIDAndDefaultValue(id, defaultValue)).Return(true).Repeat.Once();
            repository.Expect(r => r.GetBooleanPreferenceWithIDAndDefaultValue(id, defaultValue)).Throw(new Exception("Value Should Have Been Cached"));
        }

        /// <summary>
        /// Recreated in SetUp before each test; the null-repository test overwrites it.
        /// </summary>
        private IPreferenceRepository repository;
        private PreferencesImpl sut;
    }
}
