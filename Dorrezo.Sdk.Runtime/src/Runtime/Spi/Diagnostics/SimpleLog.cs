/*
 * Formats log calls into one tab-separated line and hands it to a file appender when the filter
 * allows the level. Every public method funnels into the private Log with a level, an optional
 * exception and an optional message with parameters. The line carries the time, the current log
 * context's ids and remote ip, the thread id, the logger name, the level and the message.
 * Continuation lines start with "// ", and errors while formatting or appending are swallowed.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
    /// <summary>
    /// A very simple log that uses a file appender and a filter. Creates new 
    /// log entries via string concatination.
    /// </summary>
    internal class SimpleLog : ILog
    {
        #region Constants
        
        /// <summary>
        /// Prefixed to every continuation line so wrapped text stands apart from new entries.
        /// </summary>
        private const string _Trailing = "// ";
        /// <summary>
        /// Quoted separators keep the dashes, colons and dot fixed whatever the current culture.
        /// </summary>
        private const string _DateTimePattern = "yyyy'-'MM'-'dd HH':'mm':'ss'.'fff";

        #endregion
        #region Data
        
        /// <summary>
        /// With no appender or no filter, Log drops every message.
        /// </summary>
        private SimpleFileAppender _Appender;

        private SimpleLogFilter _Filter;

        private string _LogName;

        #endregion
        #region Construction

        internal SimpleLog(SimpleFileAppender appender, SimpleLogFilter filter, string name)
        {
            _Appender = appender;
            _Filter = filter;
            _LogName = name;
        }
        
        #endregion
        #region Log Method
        /// <summary>
        /// Logs a message using appender and filter.
        /// </summary>
        /// <param name="level">The log level of the message.</param>
        /// <param name="loggedException">An exception thrown external to the log system to be appended to the log output. Can be null.</param>
        /// <param name="message">The message to be output to the log if allowed by the filter. Can be null.</param>
        /// <param name="paramterList">Parameters to insert into the message. Should be null if the message is not a string (can be an empty array)</param>
        private void Log(LogLevel level, System.Exception loggedException, object message, params object[] paramterList)
        {
            // There is nothing to write when neither a message nor an exception is given.
            if ((message == null && loggedException == null) || _Filter == null || _Appender == null)
            {
                return;
            }

            // The level is checked before any formatting, so disabled levels cost only this check.
            if (!_Filter.IsLevelEnabled(level))
            {
                return;
            }

            try
            {
                Collection<string> logEntry = new Collection<string>();
                logEntry.Add(DateTime.Now.ToString(_DateTimePattern));
                // Context values go in as they are, and a null one becomes an empty field when
                // joined.
                CurrentLogContext context = CurrentLogContext.GetContext();
                logEntry.Add(context.ApplicationId); //application id
                logEntry.Add(context.SessionId); //session
                logEntry.Add(context.MethodCallId); //meth call id
                logEntry.Add(context.RequestId); //request id
                logEntry.Add(context.RemoteIp); //remote ip
                logEntry.Add(Thread.CurrentThread.ManagedThreadId.ToString()); //thread id
                logEntry.Add(_LogName); //name of the logger
                logEntry.Add("[" + LogUtil.ConvertLevelToString(level) + "]"); //log level
                
                //format and message
                string effectiveMessage = string.Empty;
                // Parameters are used only for a string message with at least one of them. Each is
                // turned into text first, with null giving "null", so Info("{0} of {1}", 3, null)
                // writes "3 of null".
                if (message is string && paramterList != null && paramterList.Length > 0)
                {
                    string[] output = new string[paramterList.Length];
                    for (int i = 0; i < paramterList.Length; i++)
                    {
                        if (paramterList[i] != null)
                        {
                            output[i] = paramterList[i].ToString();
                        }
                        else
                        {
                            output[i] = "null";
                        }
                    }
                    // A placeholder beyond the parameter count makes Format throw, and the catch
                    // below then drops the whole entry.
                    effectiveMessage = string.Format(message.ToString(), output);
                }
                else if (message != null)
                {
                    // Without parameters the message is written as is, so braces in it are not
                    // treated as placeholders.
                    effectiveMessage = message.ToString();
                }

                if (effectiveMessage != null)
                {
                    // Each Environment.NewLine in the message gains the prefix, so "a", a newline
                    // and "b" are written as "a", a new line, then "// b".
                    logEntry.Add(effectiveMessage.Replace(Environment.NewLine, Environment.NewLine + _Trailing));
                }

                string[] logOutput = new string[logEntry.Count];
                logEntry.CopyTo(logOutput, 0);
                // Calls with only an exception still add an empty message field, so the line ends
                // with a tab.
                string firstLine = string.Join("\t", logOutput);

                //now the exception, if any
                if (loggedException != null)
                {
                    string exceptionMessage = loggedException.ToString();
                    // The full exception text, stack trace included, follows the first line, and
                    // every one of its lines starts with "// ".
                    exceptionMessage = _Trailing + exceptionMessage.Replace(Environment.NewLine, Environment.NewLine + _Trailing);
                    firstLine = firstLine + Environment.NewLine + exceptionMessage;
                }

                // Both parts go to the appender in one call, as one entry.
                _Appender.LogMessage(firstLine);
            }
            catch
            {
                //do nothing
            }
        }
        #endregion
        #region ILog Members

        /// <summary>
        /// These overloads pass no parameters, so the message object is written through its
        /// ToString.
        /// </summary>
        public void Trace(object message)
        {
            Log(LogLevel.Trace, null, message);
        }

        public void Debug(object message)
        {
            Log(LogLevel.Debug, null, message);
        }

        public void Info(object message)
        {
            Log(LogLevel.Info, null, message);
        }

        public void Warn(object message)
        {
            Log(LogLevel.Warn, null, message);
        }

        public void Error(object message)
        {
            Log(LogLevel.Error, null, message);
        }

        /// <summary>
        /// In these format overloads, the parameter list is applied only when it is non-empty.
        /// </summary>
        public void Trace(string message, params object[] parameterList)
        {
            Log(LogLevel.Trace, null, message, parameterList);
        }

        public void Debug(string message, params object[] parameterList)
        {
            Log(LogLevel.Debug, null, message, parameterList);
        }

        public void Info(string message, params object[] parameterList)
        {
            Log(LogLevel.Info, null, message, parameterList);
        }

        public void Warn(string message, params object[] parameterList)
        {
            Log(LogLevel.Warn, null, message, parameterList);
        }

        public void Error(string message, params object[] parameterList)
        {
            Log(LogLevel.Error, null, message, parameterList);
        }

        /// <summary>
        /// Only Info, Warn and Error accept an exception, and these overloads pass no parameters,
        /// so the message is not formatted.
        /// </summary>
        public void Info(string message, Exception exc)
        {
            Log(LogLevel.Info, exc, message, null);
        }

        public void Warn(string message, Exception exc)
        {
            Log(LogLevel.Warn, exc, message, null);
        }

        public void Error(string message, Exception exc)
        {
            Log(LogLevel.Error, exc, message, null);
        }

        /// <summary>
        /// Exception-only calls leave the message null, and the exception alone passes the first
        /// check in Log.
        /// </summary>
        public void Info(Exception exc)
        {
            Log(LogLevel.Info, exc, null, null);
        }

        public void Warn(Exception exc)
        {
            Log(LogLevel.Warn, exc, null, null);
        }

        public void Error(Exception exc)
        {
            Log(LogLevel.Error, exc, null, null);
        }

        /// <summary>
        /// Each check reports false when no filter is set and otherwise defers to the filter's
        /// threshold.
        /// </summary>
        public bool IsTraceEnabled()
        {
            return _Filter != null && _Filter.IsLevelEnabled(LogLevel.Trace);
        }

        public bool IsDebugEnabled()
        {
            return _Filter != null && _Filter.IsLevelEnabled(LogLevel.Debug);
        }

        public bool IsInfoEnabled()
        {
            return _Filter != null && _Filter.IsLevelEnabled(LogLevel.Info);
        }

        public bool IsWarnEnabled()
        {
            return _Filter != null && _Filter.IsLevelEnabled(LogLevel.Warn);
        }

        public bool IsErrorEnabled()
        {
            return _Filter != null && _Filter.IsLevelEnabled(LogLevel.Error);
        }
        #endregion
    }
}
