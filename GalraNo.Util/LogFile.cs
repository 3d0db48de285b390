using System;
using System.IO;

namespace GalraNo.Util
{
    /// <summary>A text log file that is opened for a burst of lines and closed again; each line is time-stamped.</summary>
    public class LogFile
    {
        private readonly string _fileName;
        private StreamWriter _writer;

        public LogFile(string fileName)
        {
            _fileName = fileName;
        }

        /// <summary>Opens the file for appending (again after Close).</summary>
        public void ReOpen()
        {
            Close();
            _writer = new StreamWriter(_fileName, true);
        }

        /// <summary>Appends one time-stamped line; opens the file first where it is closed.</summary>
        public void Log(string message)
        {
            if (_writer == null)
                ReOpen();
            _writer.WriteLine("{0:yyyy-MM-dd HH:mm:ss} {1}", DateTime.Now, message);
            _writer.Flush();
        }

        /// <summary>Empties the file; it stays open for appending.</summary>
        public void Clear()
        {
            Close();
            _writer = new StreamWriter(_fileName, false);
        }

        public void Close()
        {
            if (_writer != null)
            {
                _writer.Dispose();
                _writer = null;
            }
        }
    }
}
