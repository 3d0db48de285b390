using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Version;
using GalraNo.Interfaces.RosettaMgr.ConfigManager;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Version
{
    /// <summary>
    /// Test fixture for the <see cref="ServiceDatabaseVersionChecker"/>.
    /// </summary>
    [TestFixture]
    public class TestServiceDatabaseVersionChecker
    {
        /// <summary>
        /// System under test.
        /// </summary>
        private ServiceDatabaseVersionChecker sut;

        /// <summary>
        /// Config repository interface mock.
        /// </summary>
        private IRosettaConfigDatabaseRepository configRepository;

        /// <summary>
        /// Database version checker interface mock.
        /// </summary>
        private IDatabaseVersionChecker databaseVersionChecker;

        /// <summary>
        /// Mock of an installation path.
        /// </summary>
        private string expectedInstallPath;

        /// <summary>
        /// Mock of an expected install config path. 
        /// </summary>
        private string expectedConfigPath;

        /// <summary>
        /// Mock of expected DatabaseInfo.
        /// </summary>
        private DatabaseInfo expectedDatabaseInfo;

        /// <summary>
        /// Mock of expected DatabaseConnectionInfo.
        /// </summary>
        private DatabaseConnectionInfo expectedConnectionInfo;  

        /// <summary>
        /// Perform test setup. 
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.configRepository = MockRepository.GenerateMock<IRosettaConfigDatabaseRepository>();
            this.databaseVersionChecker = MockRepository.GenerateMock<IDatabaseVersionChecker>();
            this.sut = new ServiceDatabaseVersionChecker(this.configRepository, this.databaseVersionChecker);

            this.expectedInstallPath = @"x:\y";
            // The repository is keyed by the full config path built from the install path, so the
            // expectation matches only if the checker derives the path the same way.
            this.expectedConfigPath = ConfigFileHelper.CreateFullConfigPath(this.expectedInstallPath);
            // All five fields are empty strings; the test checks that the values are passed
            // through, not what they contain.
            this.expectedDatabaseInfo = new DatabaseInfo(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            // The expected connection info is built with the same helper, so the comparison checks
            // the wiring rather than the mapping itself.
            this.expectedConnectionInfo = DatabaseHelper.GetConnectionInfoFromDatabaseInfo(this.expectedDatabaseInfo);
        }

        /// <summary>
        /// Test Passing A Null Config Repository Throws An Exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Version_Checker_Throws_Exception()
        {
            // The test names are swapped relative to their summaries: this one passes a null
            // config repository.
            this.sut = new ServiceDatabaseVersionChecker(null, this.databaseVersionChecker);
        }

        /// <summary>
        /// Test Passing A Null Version Checker Throws An Exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Config_Repository_Throws_Exception()
        {
            // Passes a null version checker.
            this.sut = new ServiceDatabaseVersionChecker(this.configRepository, null);
        }

        /// <summary>
        /// Test That CheckVersionIsUpToDate Throws An Excecption When Config File Is Unreadable.
        /// </summary>
        [Test]
        [ExpectedException]
        public void Test_Check_Version_Throws_Excecption_When_Config_File_Is_Unreadable()
        {
            // Returning null stands for an unreadable config file; the database version checker is
            // never reached.
            this.configRepository.Expect(c => c.GetDatabaseInfo(this.expectedConfigPath)).Return(null);
            this.sut.CheckVersionIsUpToDate(this.expectedInstallPath);
        }

        /// <summary>
        /// Test That The Database Must Be Migrated When The Version Is Out.
        /// </summary>
        [Test]
        public void Test_Check_Version_Returns_False_When_Appropriate()
        {
            this.configRepository.Expect(c => c.GetDatabaseInfo(this.expectedConfigPath)).Return(this.expectedDatabaseInfo);
            // Arg.Is.Anything lets any connection info match; the argument actually passed is
            // checked afterwards.
            this.databaseVersionChecker.Expect(d => d.CheckVersionIsUpToDate(Arg<DatabaseConnectionInfo>.Is.Anything)).Return(false);

            var result = this.sut.CheckVersionIsUpToDate(this.expectedInstallPath);
            Assert.IsFalse(result);

            // Reads the first argument of the first recorded call, so this assumes the version
            // checker was called at least once.
            var connectionInfo = this.databaseVersionChecker.GetArgumentsForCallsMadeOn(d => d.CheckVersionIsUpToDate(Arg<DatabaseConnectionInfo>.Is.Anything))[0][0] as DatabaseConnectionInfo;
            this.TestDatabaseConnectionsAreEqual(this.expectedConnectionInfo, connectionInfo);
        }

        /// <summary>
        /// Test That The Database Doesnt Need To Be Migrated When The Version Is Good.
        /// </summary>
        [Test]
        public void Test_Check_Version_Returns_True_When_Appropriate()
        {
            this.configRepository.Expect(c => c.GetDatabaseInfo(this.expectedConfigPath)).Return(this.expectedDatabaseInfo);
            // Same arrangement as the false case; the result from the version checker is expected
            // to be returned unchanged.
            this.databaseVersionChecker.Expect(d => d.CheckVersionIsUpToDate(Arg<DatabaseConnectionInfo>.Is.Anything)).Return(true);

            var result = this.sut.CheckVersionIsUpToDate(this.expectedInstallPath);
            Assert.IsTrue(result);

            var connectionInfo = this.databaseVersionChecker.GetArgumentsForCallsMadeOn(d => d.CheckVersionIsUpToDate(Arg<DatabaseConnectionInfo>.Is.Anything))[0][0] as DatabaseConnectionInfo;
            this.TestDatabaseConnectionsAreEqual(this.expectedConnectionInfo, connectionInfo);
        }

        /// <summary>
        /// Assert That Two Database Connection Info Objects Are Equal.
        /// </summary>
        /// <param name="connectionInfo1">
        /// The First <see cref="DatabaseConnectionInfo"/>.
        /// </param>
        /// <param name="connectionInfo2">
        /// The Second <see cref="DatabaseConnectionInfo"/>
        /// </param>
        private void TestDatabaseConnectionsAreEqual(DatabaseConnectionInfo connectionInfo1, DatabaseConnectionInfo connectionInfo2)
        {
            Assert.AreEqual(connectionInfo1.Database, connectionInfo2.Database);
            Assert.AreEqual(connectionInfo1.DSN, connectionInfo2.DSN);
            Assert.AreEqual(connectionInfo1.Password, connectionInfo2.Password);
            Assert.AreEqual(connectionInfo1.Server, connectionInfo2.Server);
            Assert.AreEqual(connectionInfo1.Username, connectionInfo2.Username);
        }
	}
}
