namespace GalraNo.Interfaces.Installation.Contracts.Configuration
{
    /// <summary>
    /// Contains a container the informtation necessary to connect to a Database.
    /// </summary>
    public class DatabaseConnectionInfo
    {
        /// <summary>
        /// Sets up the constructor for the database connection info.
        /// </summary>
        public DatabaseConnectionInfo()
        {
            // Every field starts empty rather than null, so string concatenation or comparison on
            // an unset field does not throw.
            this.Username = string.Empty;
            this.Password = string.Empty;
            this.Server = string.Empty;
            this.Database = string.Empty;
            this.DSN =  string.Empty;
        }

        /// <summary>
        /// Gets or sets the username to use for the database connection
        /// </summary>
        public string Username { get; set; }

        /// <summary>
        /// Gets or sets the password to use for the database connection.
        /// </summary>
        public string Password { get; set; }

        /// <summary>
        /// Gets or sets the server to connect to for the database connection.
        /// </summary>
        public string Server { get; set; }

        /// <summary>
        /// Gets or sets the database to connect to for this connection.
        /// </summary>
        public string Database { get; set; }

        /// <summary>
        /// Gets or sets the data source name to use when connecting to the database.
        /// </summary>
        public string DSN { get; set; }
    }
}
