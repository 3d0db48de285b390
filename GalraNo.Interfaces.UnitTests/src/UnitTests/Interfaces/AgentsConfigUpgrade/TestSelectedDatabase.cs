/*
 * Tests SelectedDatabase.Instance. IsSet is false when DatabaseInfo is null or a default
 * DSNConnectionInfo, and true when all five fields are filled. CreateDatabaseInfo returns null
 * without info and otherwise copies the fields into a new object. Each test assigns DatabaseInfo
 * itself before calling, so none relies on state left by another test.
 */
using GalraNo.Interfaces.AgentsConfigUpgrade;
using GalraNo.Interfaces.AgentsConfigUpgrade.Contracts;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade
{
    [TestFixture]
    internal class TestSelectedDatabase
    {
        [Test]
        public void Test_Is_Set_Returns_False_With_Null_Database_Info()
        {
            SelectedDatabase.Instance.DatabaseInfo = null;
            Assert.IsFalse(SelectedDatabase.Instance.IsSet());
        }

        [Test]
        public void Test_Is_Set_Returns_False_With_Empty_Database_Info()
        {
            // A DSNConnectionInfo with no fields set counts as not set, just like null.
            SelectedDatabase.Instance.DatabaseInfo = new DSNConnectionInfo();
            Assert.IsFalse(SelectedDatabase.Instance.IsSet());
        }

        [Test]
        public void Test_Is_Set_Returns_True_With_Set_Database_Info()
        {
            SelectedDatabase.Instance.DatabaseInfo = new DSNConnectionInfo
                                                         {
                                                             DSN = "a",
                                                             Database = "b",
                                                             Password = "c",
                                                             Server = "d",
                                                             Username = "e"
                                                         };
            Assert.IsTrue(SelectedDatabase.Instance.IsSet());
        }

        [Test]
        public void Test_Create_Database_Info_With_Null()
        {
            SelectedDatabase.Instance.DatabaseInfo = null;
            Assert.IsNull(SelectedDatabase.Instance.CreateDatabaseInfo());
        }

        [Test]
        public void Test_Create_Database_Info()
        {
            // Each field gets a distinct value, so any assertion below fails if a field is copied
            // into the wrong property.
            SelectedDatabase.Instance.DatabaseInfo = new DSNConnectionInfo
                                                         {
                                                             DSN = "a", 
                                                             Database = "b", 
                                                             Password = "c", 
                                                             Server = "d",
                                                             Username = "e"
                                                         };
            var databaseInfo = SelectedDatabase.Instance.CreateDatabaseInfo();
            // Database comes back as DatabaseName and Username as UserID, while the other three
            // fields keep their names.
            Assert.AreEqual(databaseInfo.DatabaseName, "b");
            Assert.AreEqual(databaseInfo.DSN, "a");
            Assert.AreEqual(databaseInfo.Password, "c");
            Assert.AreEqual(databaseInfo.Server, "d");
            Assert.AreEqual(databaseInfo.UserID, "e");
        }
    }
}
