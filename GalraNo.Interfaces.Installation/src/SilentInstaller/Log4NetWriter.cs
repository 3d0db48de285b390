/*
 * Adapts a TextWriter to a log4net logger. The level chosen at construction picks one logger
 * method. Each overridden Write and WriteLine overload formats its arguments into one string and
 * passes it to that method as a single log entry. WriteLine adds no line break, so Write and
 * WriteLine produce the same entry.
 */
using System.Text;
using log4net;

namespace GalraNo.Interfaces.Installation.SilentInstaller
{
    /// <summary>
    /// Delegates IO on text writer to log4net ILog
    /// </summary>
    public class Log4NetWriter : System.IO.TextWriter
    {
        /// <summary>
        /// A string parameter is enough to bind ILog's methods, whose message parameter is object.
        /// </summary>
        delegate void SimpleLog(string message);
        private ILog logger;
        private SimpleLog loggerDelegate;

        public Log4NetWriter(ILog logger, log4net.Core.Level level)
        {
            this.logger = logger;
            // Levels are matched by their numeric Value, and any level not listed here, such as
            // Trace, falls through to the Info branch.
            if (level.Value == log4net.Core.Level.Info.Value)
            {
                loggerDelegate = new SimpleLog(logger.Info);
            } else
                if (level.Value == log4net.Core.Level.Fatal.Value)
            {
                loggerDelegate = new SimpleLog(logger.Fatal);
            } else
                    if (level.Value == log4net.Core.Level.Warn.Value)
            {
                loggerDelegate = new SimpleLog(logger.Warn);
            }
            else if (level.Value == log4net.Core.Level.Debug.Value)
            {
                loggerDelegate = new SimpleLog(logger.Debug);
            }
            else if (level.Value == log4net.Core.Level.Error.Value)
            {
                loggerDelegate = new SimpleLog(logger.Error);
            }
            else
            {
                // default to info
                loggerDelegate = new SimpleLog(logger.Info);
            }
                
        }

        public override Encoding Encoding
        {
            // This value is only reported to callers; no bytes are encoded, because text goes
            // straight to the logger.
            get { return Encoding.UTF8; }
        }

        public override void Write(string format, object arg0)
        {
            loggerDelegate(string.Format(format, arg0));
        }

        public override void Write(object value)
        {
            // The value must not be null, because ToString is called on it directly.
            loggerDelegate(value.ToString());
        }

        public override void Write(string format, object arg0, object arg1)
        {
            loggerDelegate(string.Format(format, arg0, arg1));
        }

        public override void Write(string format, object arg0, object arg1, object arg2)
        {
            loggerDelegate(string.Format(format, arg0, arg1, arg2));
        }

        public override void Write(string format, params object[] arg)
        {
            // Formatting follows string.Format, so a placeholder index with no matching argument
            // throws FormatException.
            loggerDelegate(string.Format(format, arg));
        }

        public override void Write(string value)
        {
            loggerDelegate(value);
        }

        public override void WriteLine(string format, object arg0)
        {
            loggerDelegate(string.Format(format, arg0));
        }

        public override void WriteLine(object value)
        {
            loggerDelegate(value.ToString());
        }

        public override void WriteLine(string format, object arg0, object arg1)
        {
            loggerDelegate(string.Format(format, arg0, arg1));
        }

        public override void WriteLine(string format, object arg0, object arg1, object arg2)
        {
            loggerDelegate(string.Format(format, arg0, arg1, arg2));
        }

        public override void WriteLine(string format, params object[] arg)
        {
            loggerDelegate(string.Format(format, arg));
        }

        public override void WriteLine(string value)
        {
            loggerDelegate(value);
        }
    }
}
