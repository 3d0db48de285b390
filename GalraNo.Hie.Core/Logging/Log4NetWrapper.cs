using GalraNo.Core.Logging;
using log4net;

namespace GalraNo.Hie.Core.Logging
{
    /// <summary>A core logger that writes to the log4net logger of that name.</summary>
    public class Log4NetWrapper : ICoreLogger
    {
        private readonly ILog log;

        public Log4NetWrapper(string loggerName)
        {
            log = LogManager.GetLogger(loggerName);
        }

        public void Trace(string message) { log.Debug(message); }
        public void Info(string message) { log.Info(message); }
        public void Warning(string message) { log.Warn(message); }
        public void Error(string message) { log.Error(message); }
        public void Critical(string message) { log.Fatal(message); }
        public string LoggerName { get { return log.Logger.Name; } }
    }
}
