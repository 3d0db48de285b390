/*
 * Tests DatabaseVersionChecker, which compares the version that an IDatabaseVersionReader reports
 * for a connection against a version the checker holds itself. SetUp creates a fresh connection
 * object and reader mock and passes the mock to the checker. Each check test then sets what
 * GetCurrentVersion returns for that same connection object before calling CheckVersionIsUpToDate.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Database
{
	using NUnit.Framework;
    using GalraNo.Interfaces.Installation.Database;
    using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using Rhino.Mocks;
	using System;

	[TestFixture]
	public class TestDatabaseVersionChecker
	{
		#region Fields (3)

		DatabaseVersionChecker sut;
		IDatabaseVersionReader dbReader;
		DatabaseConnectionInfo connection;

		#endregion fields

		#region Setup/Teardown

		[SetUp]
		public void SetUp()
		{
			connection = new DatabaseConnectionInfo();
			dbReader = MockRepository.GenerateMock<IDatabaseVersionReader>();
			sut = new DatabaseVersionChecker(dbReader);
		}
		#endregion setup/teardown

		#region tests

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Db_Reader_Throws_Exception()
		{
			sut = new DatabaseVersionChecker(null);
		}

		[Test]
		public void Test_Get_Current_Version()
		{
			// The expected version comes from the checker alone, with no reader call involved, and
			// is pinned here at 5.8.2.
			Assert.AreEqual(
				sut.GetVersionString(), "5.8.2" );
		}

		[Test]
		public void Test_Check_Returns_False_When_No_Version_Returned()
		{
			// An empty reported version counts as not up to date instead of causing an error.
			dbReader.Expect(d => d.GetCurrentVersion(connection)).Return(String.Empty);
			Assert.IsFalse(sut.CheckVersionIsUpToDate(connection));
		}

		[Test]
		public void Test_Check_Returns_False_When_Version_Is_Old()
		{
			// 5.0.0 is below 5.8.2, so the check must fail.
			dbReader.Expect(d => d.GetCurrentVersion(connection)).Return("5.0.0");
			Assert.IsFalse(sut.CheckVersionIsUpToDate(connection));
		}

		[Test]
		public void Test_Check_Returns_True_When_Version_Is_Up_To_Date()
		{
			dbReader.Expect(d => d.GetCurrentVersion(connection)).Return("5.8.2");
			Assert.IsTrue(sut.CheckVersionIsUpToDate(connection));
		}

		[Test]
		public void Test_Check_Returns_True_When_Version_Has_Extra_Information()
		{
			// Parts beyond the first three are ignored: 5.8.2.0.0 and 5.8.2.9.9 both pass.
			dbReader.Expect(d => d.GetCurrentVersion(connection)).Return("5.8.2.0.0");
			Assert.IsTrue(sut.CheckVersionIsUpToDate(connection));
			// A Rhino Mocks expectation answers once by default, so this second one supplies the
			// value for the second check.
			dbReader.Expect(d => d.GetCurrentVersion(connection)).Return("5.8.2.9.9");
			Assert.IsTrue(sut.CheckVersionIsUpToDate(connection));
		}
		#endregion tests
	}
}
