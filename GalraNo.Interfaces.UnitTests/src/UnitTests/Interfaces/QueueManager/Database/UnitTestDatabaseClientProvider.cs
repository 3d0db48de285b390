namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database
{
    using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;

    /// <summary>
    /// Temporary class that provides database
    /// connection to the GalraNo.QP.Client database.
    /// </summary>
    public class UnitTestDatabaseClientProvider : GalraNo.Interfaces.QueueManager.Contracts.Database.IDatabaseClientProvider
    {
        /// <summary>
        /// Wrapper for DBHelpers.CreateDBHelpersDatabaseClient.
        /// </summary>
        /// <returns>GalraNo.Data.DatabaseClient</returns>
        public GalraNo.Data.DatabaseClient CreateDatabaseClient()
        {
            // Every client comes from DBHelpers, so these tests depend on the database that helper
            // points to.
            return DBHelpers.CreateDBHelpersDatabaseClient();
        }
    }
}
