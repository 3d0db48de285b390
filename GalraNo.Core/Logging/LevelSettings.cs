namespace GalraNo.Core.Logging
{
    /// <summary>Which levels are written. Shared by the whole process.</summary>
    public class LevelSettings
    {
        private static readonly LevelSettings s_Instance = new LevelSettings();

        public static LevelSettings Instance
        {
            get { return s_Instance; }
        }

        public LevelSettings()
        {
            EnableDefaultLevels();
        }

        public bool LogAdmin { get; set; }
        public bool LogFatal { get; set; }
        public bool LogCritial { get; set; }
        public bool LogError { get; set; }
        public bool LogWarning { get; set; }
        public bool LogInfo { get; set; }
        public bool LogTrace { get; set; }
        public bool LogProtocol { get; set; }
        public bool LogSQL { get; set; }

        public void EnableAllLevels()
        {
            LogAdmin = LogFatal = LogCritial = LogError = LogWarning = LogInfo = LogTrace = LogProtocol = LogSQL = true;
        }

        /// <summary>Admin, fatal, critical, error, warning and info on; trace, protocol and SQL off.</summary>
        public void EnableDefaultLevels()
        {
            LogAdmin = LogFatal = LogCritial = LogError = LogWarning = LogInfo = true;
            LogTrace = LogProtocol = LogSQL = false;
        }

        public bool IsEnabled(LogLevel level)
        {
            switch (level)
            {
                case LogLevel.FAT: return LogFatal;
                case LogLevel.CRT: return LogCritial;
                case LogLevel.ERR: return LogError;
                case LogLevel.WRN: return LogWarning;
                case LogLevel.INF: return LogInfo;
                case LogLevel.TRC: return LogTrace;
                case LogLevel.PRO: return LogProtocol;
                case LogLevel.SQL: return LogSQL;
                default: return LogAdmin;
            }
        }
    }
}
