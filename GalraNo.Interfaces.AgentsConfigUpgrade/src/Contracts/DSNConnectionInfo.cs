namespace GalraNo.Interfaces.AgentsConfigUpgrade.Contracts
{
    /// <summary>
    /// This class contains the information to connect to a database for the purposes of verifying the
    /// specific agent options in the upgrade process.
    /// </summary>
    public class DSNConnectionInfo
    {
        /// <summary>
        /// This constructor sets all string values to <see cref="string.Empty"/>
        /// </summary>
        public DSNConnectionInfo()
        {
            // All fields start empty, never null, so the empty-DSN check in SelectedDatabase works
            // on a fresh instance.
            Username = string.Empty;
            Password = string.Empty;
            Server = string.Empty;
            Database = string.Empty;
            DSN = string.Empty;
        }

        public string Username { get; set; }
        public string Password { get; set; }
        public string Server { get; set; }
        public string Database { get; set; }
        /// <summary>
        /// An empty DSN marks the connection as not set.
        /// </summary>
        public string DSN { get; set; }
    }
}
