using System;

namespace GalraNo.Hie.Configuration.ConfigSections.Server.Logging
{
    /// <summary>
    /// The log settings kept in log4net.config: the root level and the two appenders offered.
    /// </summary>
    public class Log4NetConfig
    {
        public LogLevel Level { get; set; }

        public RollingLogFileAppender RollingLogFileAppender { get; set; }

        public AdoNetSqlServerAppender AdoNetAppender { get; set; }
    }

    public class RollingLogFileAppender
    {
        public string LogFilePath { get; set; }

        public int MaxSizeRollBackups { get; set; }

        public int MaximumFileSizeMb { get; set; }

        public RollingMode RollingStyle { get; set; }
    }

    /// <summary>
    /// Logging to a SQL Server log database; the administrator account creates the database,
    /// CreateDb says it is missing or older than the migrations.
    /// </summary>
    public class AdoNetSqlServerAppender
    {
        public string DbServer { get; set; }

        public int BufferSize { get; set; }

        public bool EncryptLog { get; set; }

        public string AdministratorUserName { get; set; }

        public string AdministratorPassword { get; set; }

        public bool CreateDb { get; set; }

        public DateTime? LastUpdated { get; set; }
    }
}
