/*
 * Reads global settings from the preference_list table, looking only at rows whose user_id is -1
 * and picking one by preference_id. Each call gets a database client from the injected
 * IDatabaseClientProvider and disposes it at the end. Both readers log entry, exit and any
 * exception. Failures are turned into fixed values: false for booleans, whatever the caller's
 * default, and 0 for integers.
 */
using System;
using System.Data;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.Database;

namespace GalraNo.Interfaces.QueueManager.Database
{
    /// <summary>
    /// The preference repository.
    /// </summary>
    public class PreferenceRepository : IPreferenceRepository
    {
        /// <summary>
        /// The logger.
        /// </summary>
        private ICoreLogger logger;

        /// <summary>
        /// Gets the database client provider.
        /// </summary>
        /// <value>The database client provider.</value>
        private IDatabaseClientProvider DatabaseClientProvider { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="PreferenceRepository"/> class.
        /// </summary>
        /// <param name="logger">The logger.</param>
        /// <param name="dbClientProvider">The dabase client provider.</param>
        public PreferenceRepository(ICoreLogger logger, IDatabaseClientProvider dbClientProvider)
        {
            // The provider is checked before the logger, so when both are null the exception names
            // DbClientProvider.
            if (dbClientProvider == null)
            {
                throw new ArgumentNullException("DbClientProvider");
            }

            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }

            this.logger = logger;
            this.DatabaseClientProvider = dbClientProvider;
        }

        /// <summary>
        ///     Gets the Boolean preference with ID and default value.
        /// </summary>
        /// <param name="preferenceId">The preference id.</param>
        /// <param name="defaultValue">The default value.</param>
        /// <returns>The value of the preference.</returns>
        public bool GetBooleanPreferenceWithIDAndDefaultValue(string preferenceId, bool defaultValue)
        {
            this.logger.Trace("PreferenceProvider.GetBooleanPreferenceWithIDAndDefaultValue called");

            try
            {
                // Only the user_id -1 rows are read; if several share the preference id, the first
                // row returned decides.
                const string QueryString =
                    "select * from preference_list where user_id = -1 AND preference_id = @preferenceId";

                using (DatabaseClient databaseClient = this.DatabaseClientProvider.CreateDatabaseClient())
                using (SmartDataTable sdt = new SmartDataTable(
                    QueryString, databaseClient, Concurrency.Optimistic, new SmartParam("@preferenceId", preferenceId)))
                {
                    // A missing preference falls back to the caller's default.
                    if (sdt.DataTable.Rows.Count == 0)
                    {
                        return defaultValue;
                    }

                    // Only the exact text "1" is true. "true", "Y", "01" and a database null,
                    // which ToString renders as an empty string, all give false.
                    return sdt.DataTable.Rows[0]["preference_value"].ToString() == "1";
                }
            }
            catch (Exception exception)
            {
                this.logger.Error(
                    "PreferenceProvider.GetBooleanPreferenceWithIDAndDefaultValue threw exception: " + exception);
                // A failure returns false even when the caller's default is true.
                return false;
            }
            finally
            {
                this.logger.Trace("PreferenceProvider.GetBooleanPreferenceWithIDAndDefaultValue exited");
            }
        }

        /// <summary>
        ///     Gets the integer preference value with id.
        /// </summary>
        /// <param name="preferenceId">The preference id.</param>
        /// <returns>The integer value of the preference.</returns>
        public int GetIntPreferenceWithID(string preferenceId)
        {
            this.logger.Trace("QueueDatabaseManager.GetIntPreferenceWithID called");
            try
            {
                const string QueryString =
                    "select * from preference_list where user_id = -1 AND preference_id = @preferenceId";

                using (DatabaseClient databaseClient = this.DatabaseClientProvider.CreateDatabaseClient())
                using (SmartDataTable sdt = new SmartDataTable(
                    QueryString, databaseClient, Concurrency.Optimistic, new SmartParam("@preferenceId", preferenceId)))
                {
                    if (sdt.DataTable.Rows.Count > 0)
                    {
                        // Convert.ToInt32 throws FormatException on text that is not a whole
                        // number, including the empty text of a database null, and the catch below
                        // turns that into 0.
                        return Convert.ToInt32(sdt.DataTable.Rows[0]["preference_value"].ToString());
                    }

                    // A missing preference also gives 0, so callers cannot tell an absent
                    // preference, an unreadable one and a stored zero apart.
                    return 0;
                }
            }
            catch (Exception exception)
            {
                this.logger.Error("QueueDatabaseManager.GetIntPreferenceWithID threw exception: " + exception);
                return 0;
            }
            finally
            {
                this.logger.Trace("QueueDatabaseManager.GetIntPreferenceWithID exited");
            }
        }
    }
}
