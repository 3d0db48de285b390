/*
 * Runs a multi-batch SQL script in one transaction, on a connection built from a
 * DatabaseConnectionInfo. The script is split at GO lines, and every non-empty batch that holds
 * more than comments runs in order. The transaction commits only after all batches succeed, so a
 * failure leaves none of them applied.
 */
using log4net;
using GalraNo.Data;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using System;
using System.Data.SqlClient;
using System.Text.RegularExpressions;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class SqlScriptHelper
    {
        private static readonly ILog logger = LogManager.GetLogger(typeof(SqlScriptHelper));

        #region Script parsing 

        public static void ExecuteSqlScript(DatabaseConnectionInfo databaseConnection, string sql)
        {
            // The DatabaseClient is used only for its connection string. The script itself runs
            // over a plain SqlConnection, which this using block closes.
            using (SqlConnection scriptRunnerConnection = new SqlConnection(GetDatabaseClient(databaseConnection).ConnectionString))
            {
                scriptRunnerConnection.Open();
                // With Multiline, ^ matches at the start of each line, so GO in the middle of a
                // line is kept. Any line that begins with the letters GO, in any case, is a split
                // point, and the text after them on that line starts the next batch.
                Regex regex = new Regex("^GO", RegexOptions.IgnoreCase | RegexOptions.Multiline);
                string[] lines = regex.Split(sql);

                // If an exception leaves this block before Commit, disposing the transaction rolls
                // back every batch already run.
                using (SqlTransaction transaction = scriptRunnerConnection.BeginTransaction())
                {
                    using (SqlCommand cmd = scriptRunnerConnection.CreateCommand())
                    {
                        cmd.Connection = scriptRunnerConnection;
                        // The command must be enlisted in the connection's pending transaction, or
                        // ExecuteNonQuery throws.
                        cmd.Transaction = transaction;

                        foreach (string line in lines)
                        {
                            if (line.Length > 0)
                            {
                                // A batch that holds nothing but "--" comment lines is skipped;
                                // statements after a comment header still run.
                                if (Regex.Replace(line, "--.*$", string.Empty, RegexOptions.Multiline).Trim().Length > 0 && !string.IsNullOrEmpty(line))
                                {
                                    cmd.CommandText = line;
                                    cmd.CommandType = System.Data.CommandType.Text;

                                    try
                                    {
                                        cmd.ExecuteNonQuery();
                                    }
                                    catch (SqlException ex)
                                    {
                                        // A SQL error in one batch is logged and rethrown, so the
                                        // transaction is rolled back.
                                        logger.Error("Unexpected exception in ExecuteSqlScript.", ex);
                                        throw;
                                    }
                                }
                            }
                        }
                    }

                    // Commits once every batch has succeeded.
                    transaction.Commit();
                }
            }
        }

        #endregion

        /// <summary>
        /// A non-empty username adds the username and password; otherwise only the DSN is used.
        /// </summary>
        protected static DatabaseClient GetDatabaseClient(DatabaseConnectionInfo databaseConnection)
        {
            if (!string.IsNullOrEmpty(databaseConnection.Username))
            {
                return new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, databaseConnection.DSN, databaseConnection.Username, databaseConnection.Password);
            }

            return new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, databaseConnection.DSN);
        }
    }
}
