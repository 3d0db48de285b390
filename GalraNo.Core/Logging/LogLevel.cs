namespace GalraNo.Core.Logging
{
    /// <summary>
    /// Level of a log entry. The three-letter names are what a log file holds; the other names are the
    /// spellings callers use for the same levels (a lower value is more severe).
    /// </summary>
    public enum LogLevel
    {
        FAT = 1,
        CRT = 2,
        ERR = 3,
        WRN = 4,
        INF = 5,
        TRC = 6,
        PRO = 7,
        SQL = 8,
        ADM = 9,

        Fatal = FAT, FatalError = FAT, LogFatal = FAT,
        Critical = CRT, LogCritial = CRT,
        Error = ERR, LogError = ERR,
        Warning = WRN, Warn = WRN, LogWarning = WRN,
        Info = INF, LogInfo = INF,
        Trace = TRC, LogTrace = TRC, Debug = TRC, Performance = TRC,
        Protocol = PRO, LogProtocol = PRO,
        LogSQL = SQL,
        Admin = ADM, LogAlways = ADM,
    }
}
