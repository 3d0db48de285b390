namespace GalraNo.Data
{
    /// <summary>Kind of database server behind a client.</summary>
    public enum DatabaseType
    {
        Unknown = 0,
        SqlServer = 1,
        SQLServer = SqlServer,
        SQLSvr = SqlServer,
        MSSQL = SqlServer,
        Sql2005 = SqlServer,
        Oracle = 2,
        DB2 = 3,
        PostgreSQL = 4
    }

    /// <summary>The provider a client connects through.</summary>
    public enum DatabaseDriver
    {
        Odbc = 0,
        SqlServer = 1,
        SQLServer = SqlServer,
        MSSQL = SqlServer,
        SqlClient = SqlServer,
        DotNET = SqlServer,
        System = SqlServer,
        Oracle = 2,
        ORACLE = Oracle,
        OracleMTS = 3,
        ORACLEDataAccess = 4
    }

    /// <summary>How a SmartDataTable writes its changes back (Update).</summary>
    public enum Concurrency
    {
        /// <summary>Rows are written keyed on their primary key alone: the last writer wins.</summary>
        LastCallWins = 0,
        /// <summary>Rows are written only where every column still holds the value read.</summary>
        Optimistic = 1,
        Pessimistic = 2, PESSIMISTIC = Pessimistic,
        Current = LastCallWins,
        Update = LastCallWins,
        ReadOnly = 3,
        // New names (146 QueueManager uses them; no source gives their values): "Enabled" is taken
        // as concurrency checking on (Optimistic), "Busy" as rows held while in use (Pessimistic).
        Enabled = Optimistic,
        Busy = Pessimistic,
        // New names as well: no checking (None) and no transaction (NonTransactional) write as LastCallWins.
        None = LastCallWins,
        NonTransactional = LastCallWins
    }
}
