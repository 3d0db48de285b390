/*
 * Appends log messages to a text file, opening it in append mode for each message and closing it
 * afterwards, all under one lock. The target defaults to DorrezoSdkLog.txt in the application base
 * directory and can be changed through DestinationLogFileName. If the file can't be opened, it
 * falls back to the temp directory. If that also fails, logging is switched off until a different
 * destination is set.
 */
using System;
using System.IO;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
    /// <summary>
    /// Writes Log messages to a logfile
    /// </summary>
    ///
    internal class SimpleFileAppender
    {
        private const string _DefaultLogFilename = "DorrezoSdkLog.txt";
        private StreamWriter _SwLog;
        private string _DestinationLogFileName;

        /// <summary>
        /// Serializes LogMessage, so open, write and close for one message never interleave with
        /// another's.
        /// </summary>
        private object _Lock = new object();

        /// <summary>
        /// May contain ${TMP}, which OpenFile replaces with the temp path.
        /// </summary>
        private string _LogDirectory = AppDomain.CurrentDomain.BaseDirectory;
        private string _LogFilename = _DefaultLogFilename;
        private bool _LoggingEnabled = true;

        public SimpleFileAppender()
        {
        }

        #region Log file / directory properties

        private string LogDirectory
        {
            get { return _LogDirectory; }
            set { _LogDirectory = value; }
        }
        private string LogFilename
        {
            get { return _LogFilename; }
            set { _LogFilename = value; }
        }

        /// <summary>
        /// Sets the combined directory+filename for the Log file.
        /// This will enable Logging after the first setting.
        /// </summary>
        internal string DestinationLogFileName
        {
            get { return _DestinationLogFileName; }
            set 
            {
                // Setting the same value again does nothing, so it does not re-enable logging. A
                // path with no directory part keeps the current directory.
                if(_DestinationLogFileName!=value)
                {
                    _DestinationLogFileName = value;
                    string dir = System.IO.Path.GetDirectoryName(_DestinationLogFileName);
                    if (!String.IsNullOrEmpty(dir))
                    {
                        _LogDirectory = dir;
                    }

                    string file = System.IO.Path.GetFileName(_DestinationLogFileName);
                    if (!String.IsNullOrEmpty(file))
                    {
                        _LogFilename = file;
                    }
                    // Any new destination turns logging back on, even after OpenFile switched it
                    // off.
                    _LoggingEnabled = true;
                }
            }
        }
        #endregion

        #region Message logging

        internal void LogMessage(string message)
        {
            lock(_Lock)
            {
                // Exceptions from opening or writing are swallowed so logging never throws to the
                // caller, and the finally closes the writer after every message.
                try
                {
                    OpenFile();
                    WriteLog(message);
                }
                catch {}
                finally
                {
                    CloseFile();
                }
            }
        }

        private void WriteLog(string msg)
        {
            if (!_LoggingEnabled) { return; }
            if (_SwLog == null) { return; }
            // Flushing after each line puts the message on disk before the file is closed.
            _SwLog.WriteLine(msg);
            _SwLog.Flush();
        }

        #endregion

        #region File open / close

        private void OpenFile()
        {
            if (!_LoggingEnabled) { return; }

            if (LogDirectory.IndexOf("${TMP}")>=0)
            {
                LogDirectory = LogDirectory.Replace("${TMP}", Path.GetTempPath());
            }
            if (!Directory.Exists(LogDirectory))
            {
                Directory.CreateDirectory(LogDirectory);
            }
            if (!LogDirectory.EndsWith(@"\") && !LogDirectory.EndsWith("/"))
            {
                LogDirectory = LogDirectory + @"\";
            }
            // For a UNC directory \\server\logs\, the replace turns the leading pair into a single
            // backslash. One is added back in front to give \\server\logs\ again.
            string logFile = (LogDirectory.StartsWith(@"\\") ? @"\" : "") + LogDirectory.Replace(@"\\", @"\") + LogFilename;
            try
            {
                if (!File.Exists(logFile))
                {
                    FileStream fs = File.Create(logFile);
                    fs.Close();
                }
                _SwLog = File.AppendText(logFile);
            }
            catch (IOException ex)
            {
                // After an IOException, the temp directory replaces LogDirectory for this call and
                // all later ones.
                LogDirectory = Path.GetTempPath();
                logFile = LogDirectory.Replace(@"\\", @"\") + LogFilename;
                Console.Error.WriteLine(ex.StackTrace);
                try
                {
                    if (!File.Exists(logFile))
                    {
                        FileStream fs = File.Create(logFile);
                        fs.Close();
                    }
                    _SwLog = File.AppendText(logFile);
                }
                catch (Exception)
                {
                    // If the temp directory fails too, logging stays off until
                    // DestinationLogFileName changes.
                    _LoggingEnabled = false;
                }
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex.StackTrace);
                _LoggingEnabled = false;
            }
            
        }

        private void CloseFile()
        {
            if (_SwLog == null) { return; }
            try
            {
                _SwLog.Close();
            }
            catch {}
        }

        #endregion
    }
}
