/*
 * Tests for PreferenceRepository, which is built from a logger and a database client provider.
 * SetUp pairs a mocked logger with the unit-test database provider and builds the repository
 * before every test. Two tests check that a null logger and a null provider are rejected. The
 * ignored tests read boolean preferences by ID with a fallback default and need real preference
 * rows.
 */
using System;

using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Database;
using GalraNo.SqlClient;
using NUnit.Framework;

using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database {
    [TestFixture]
    public class TestPreferenceRepository {
        private PreferenceRepository sut;

        private ICoreLogger logger;
        private IDatabaseClientProvider dbProvider;

        [SetUp]
        public void SetUp() {
            logger = MockRepository.GenerateMock<ICoreLogger>();
            // The provider is a concrete class, not a mock, because the preference tests read
            // actual data through it.
            dbProvider = new UnitTestDatabaseClientProvider();

            // The null-argument tests replace this instance with their own constructor call.
            sut = new PreferenceRepository(logger, dbProvider);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception() {
            sut = new PreferenceRepository(null, dbProvider);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_DB_Provider_Throws_Exception() {
            sut = new PreferenceRepository(logger, null);
        }

        /// <summary>
        /// NUnit skips tests marked Ignore, so these database-dependent checks do not run by
        /// default.
        /// </summary>
        [Ignore]
        [Test]
        public void Test_Get_Boolean_Preference_With_ID_And_Default_Value_Returns_Default_Value_When_Preference_DNE() {
            // Asserting with both defaults shows the result comes from the default: for a missing
            // ID "9999", false returns false and true returns true.
            Assert.IsFalse(sut.GetBooleanPreferenceWithIDAndDefaultValue("9999", false));
            Assert.IsTrue(sut.GetBooleanPreferenceWithIDAndDefaultValue("9999", true));
        }
        
        [Ignore]
        [Test]
        public void Test_Get_Boolean_Preference_With_ID_And_Default_Value_When_Preference_Exists_And_Is_False() {
            // The default passed is true but false is expected, so the test passes only if the
            // stored value wins over the default.
            Assert.IsFalse(sut.GetBooleanPreferenceWithIDAndDefaultValue("1751", true)); //Chose 1751 because it is a boolean pref that is false by default
        }

        [Ignore]
        [Test]
        public void Test_Get_Boolean_Preference_With_ID_And_Default_Value_When_Preference_Exists_And_Is_True() {
            // This mirrors the previous test: a false default with true expected shows the stored
            // value is used.
            Assert.IsTrue(sut.GetBooleanPreferenceWithIDAndDefaultValue("1711", false)); //Chose 1711 because it is a boolean pref that is true by default
        }

    }
}
