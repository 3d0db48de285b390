namespace GalraNo.Hie.Core.Logging
{
    /// <summary>The HIE libraries' logger: writes through GalraNo.Core's Logger.</summary>
    public static class Logger
    {
        public static void Trace(string message) { GalraNo.Core.Logging.Logger.Trace(message); }
        public static void Info(string message) { GalraNo.Core.Logging.Logger.Info(message); }
        public static void Warning(string message) { GalraNo.Core.Logging.Logger.Warning(message); }
        public static void Error(string message) { GalraNo.Core.Logging.Logger.Error(message); }
    }
}

namespace GalraNo.Hie.Core.Logging
{
    /// <summary>Which logging a service's behaviours write through: log4net, or GalraNo.Core's log writers.</summary>
    public enum LogFramework
    {
        Log4Net,
        LogWriter,
        log4net = Log4Net,

        // New value (no source gives one; only uniqueness matters): logging through the Symphonia log writers.
        Symphonia = 2
    }
}
