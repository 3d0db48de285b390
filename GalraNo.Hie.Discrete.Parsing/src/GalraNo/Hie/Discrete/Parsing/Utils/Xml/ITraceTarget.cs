namespace GalraNo.Hie.Discrete.Parsing.Utils.Xml
{
    /// <summary>
    /// Where the parsing classes send their trace and log lines (see InteropTraceProvider).
    /// </summary>
    public interface ITraceTarget
    {
        void WriteTrace(string info);
        void LogDebug(string info);
        void LogWarning(string info);
        void LogInfo(string info);
        void LogError(string info);
        void LogFatal(string info);
    }
}
