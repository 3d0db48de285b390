/*
 * Base class for the repositories here. It builds a DatabaseClient from the DatabaseConnection
 * property, which must be set before any query runs.
 */
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts.DataContracts;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Database
{
    public class RepositoryBase
    {
        public DatabaseConnectionInfo DatabaseConnection { get; set; }

        protected DatabaseClient GetDatabaseClient()
        {
            // A null or empty username selects the DSN-only constructor. Otherwise the stored
            // username and password are passed along with the DSN.
            if (string.IsNullOrEmpty(DatabaseConnection.Username))
            {
                return new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, DatabaseConnection.DSN);
            }

            return new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance,
                DatabaseConnection.DSN, DatabaseConnection.Username, DatabaseConnection.Password);
        }
    }
}
