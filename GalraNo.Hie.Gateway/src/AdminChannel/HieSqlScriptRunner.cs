using System;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;

using System.Linq;

using GalraNo.Core.Logging;

namespace GalraNo.Hie.Gateway.AdminChannel
{
    /// <summary>
    /// This class runs a sql script that checks and inserts
    /// all the required IHE and cchit terminologies into the database.
    /// </summary>
    public class HieSqlScriptRunner : IHieSqlScriptRunner
    {
        private readonly string connectionString;
        /// <summary>
        /// This is set on each call to RunCchitComplianceScript. GetCchitSqlScript reads it, so
        /// calling that method alone uses the last id set, or 0 if none was set.
        /// </summary>
        private int externalSystemId;

        /// <summary>
        /// Initializes a new instance of the <see cref="HieSqlScriptRunner" /> class.
        /// </summary>
        /// <param name="connectionString">The connection string.</param>
        public HieSqlScriptRunner(string connectionString)
        {
            // The connection string is stored as given and is only used when the script runs.
            this.connectionString = connectionString;
        }

        /// <summary>
        /// Runs the cchit compliance script.
        /// </summary>
        /// <param name="externalSystemId">The external system id.</param>
        /// <returns></returns>
        public bool RunCchitComplianceScript(int externalSystemId)
        {
            // Assign external system id to member field
            // so it can be replaced in the sql script.
            this.externalSystemId = externalSystemId;

            // This method will retrieve SQL embedded resource file as a string.
            var sqlScript = GetCchitSqlScript();

            // This method opens a connection to the database
            // and executes the above-retrived SQL script.
            return OpenConnectionAndExecuteSql(sqlScript);
        }

        /// <summary>
        /// This method uses a stream reader to retrieve the embedded cchit sql script
        /// as string.
        /// </summary>
        /// <returns></returns>
        public string GetCchitSqlScript()
        {
            // Create stream object to read embedded cchit sql script file.
            Stream stream = Assembly.GetExecutingAssembly()
                .GetManifestResourceStream
                ("GalraNo.Hie.Gateway.AdminChannel.CCHITTerminologies.sql");

            // Create read to stream object.
            var reader = new StreamReader(stream);

            // Read entire sql script.
            var sqlScript = reader.ReadToEnd();

            // This method will replace the default external system id
            // with the external system id value specified above.
            return OverwriteExternalSystemId(sqlScript);
        }

        /// <summary>
        /// This method replaces the external system id value,
        /// which is named as "@externalSystemID" with the external system id
        /// value passed-in as an argument to this object.
        /// </summary>
        /// <param name="sql">The SQL.</param>
        /// <returns></returns>
        private string OverwriteExternalSystemId(string sql)
        {
            // Replace external system id in the string if it exists
            // with the external system id member variable.
            return sql.Replace(
                "@externalSystemID",
                externalSystemId.ToString());
        }

        /// <summary>
        /// Connects to database and executes the the sql script passed in.
        /// </summary>
        /// <param name="sql">The SQL.</param>
        /// <returns>
        ///   <c>true</c> if [run query on database] [the specified SQL]; otherwise, <c>false</c>.
        /// </returns>
        private bool OpenConnectionAndExecuteSql(string sql)
        {
            // Create database connection.
            using (var connection = new SqlConnection(connectionString))
            {
                // Open database connection.
                try
                {
                    // Every exception, from opening the connection or from the script, turns into
                    // false with nothing logged. A true result only means no exception escaped.
                    // Statements that failed with SqlException were logged and skipped.
                    connection.Open();

                    // Run sql script on the connection.
                    ExecuteSql(connection, sql);

                    // Return true to indicate successful execution.
                    return true;
                }
                catch (Exception) { return false; }
            }
        }

        /// <summary>
        /// Runs the SQL script in the database.
        /// </summary>
        /// <param name="connection">The connection.</param>
        /// <param name="sql">The SQL.</param>
        public static void ExecuteSql(SqlConnection connection,string sql)
        {

            // The SQL statement run by the program must be split by "go" statement
            // in order to be run by SQL Server.
            var regSyntax = new Regex(@"^GO", RegexOptions.Multiline | RegexOptions.IgnoreCase);
            // The pattern matches "GO" only at the start of a line, with any case, so a line
            // starting with words like "GOTO" or "good" is also split there. The batch text keeps
            // whatever follows "GO" on that line. For example, "A\nGO\nB" gives "A\n" and "\nB".
            var strSql = regSyntax.Split(sql);

            // Run the sql in one transaction.
            using (SqlTransaction transaction = connection.BeginTransaction())
            {
                using (SqlCommand command = connection.CreateCommand())
                {
                    // Associate specific connection and transaction to the sql command
                    command.Connection = connection; 
                    // SQL Server rejects a command on a connection with a pending local
                    // transaction unless that transaction is assigned to the command.
                    command.Transaction = transaction;


                    // Run each individiual statement.
                    foreach (var line in strSql.Where(line => line.Length > 0))
                    {
                        // Set the specfic command to be executed
                        command.CommandText = line; 
                        // The text is sent as a plain batch, so each piece split on "GO" must be a
                        // complete batch by itself.
                        command.CommandType = System.Data.CommandType.Text;

                        // execute the sql
                        try
                        {
                            // A SqlException from one batch is logged and the loop goes on, so
                            // later batches still run and the commit below still happens. Other
                            // exception types are not caught here; they leave the loop before the
                            // commit.
                            command.ExecuteNonQuery();
                        }
                        // do not fail if a statement cannot be executed
                        catch (SqlException e)
                        {
                            LogWriter logWriter = LogProvider.Instance.FindLogWriter("HieGateway");
                            // A new logger is built for each failed statement. When no
                            // "HieGateway" writer is found, the message goes to a
                            // NullLogWriterWrapper and is dropped.
                            ILogger logger = (logWriter != null) ? new LogWriterWrapper("HieGateway") : new NullLogWriterWrapper();
                            logger.Info(e.Message);
                        }
                    }
                }
                // commit transaction
                transaction.Commit();
            }
        }

    }
}
