/*
 * Reads the EMR product's version from the version table and returns the one from the most
 * recently created row, or a default Version when no row exists or anything throws.
 */
namespace GalraNo.Interfaces.QueueManager.Database
{
    using System;
    using GalraNo.Core;
    using GalraNo.Core.Logging;
    using GalraNo.Data;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;

    /// <summary>
    /// Provides access to retrieve EMR version information.
    /// </summary>
    public class EMRVersionRepository : IEMRVersionRepository
    {
        private ICoreLogger logger;

        public EMRVersionRepository(ICoreLogger logger)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("ILogger");
            }

            this.logger = logger;
        }

        public Version GetEMRVersion()
        {
            this.logger.Trace("NGDatabaseRepository.GetEMRVersion called");

            try
            {
                // Ordering by create_timestamp descending puts the newest row first, so only dt[0]
                // is read and older rows are ignored.
                const string SQLCommand = "SELECT version, description FROM version WHERE product_id = 'EMR' ORDER BY create_timestamp DESC";
                using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
                using (var dt = new SmartDataTable(SQLCommand, db))
                {
                    if (dt != null && dt.Count > 0)
                    {
                        // If the Version constructor throws on this text, the catch returns the
                        // same default as an empty table.
                        return new Version(dt[0]["version"].GetString());
                    }
                }

                return new Version();
            }
            catch (Exception e)
            {
                this.logger.Error("NGDatabaseRepository.GetEMRVersion threw exception: " + e);
                return new Version();
            }
            finally
            {
                this.logger.Trace("NGDatabaseRepository.GetEMRVersion exited");
            }
        }
    }
}
