using System;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;
using GalraNo.Core.Cryptography;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// Writes one &lt;event&gt; element a line (datetime, level, encrypted, message), with no root
    /// element, so that a reader wraps the file in one and numbers the events itself (the log viewer
    /// adds each event's &lt;index&gt; when it reads the file). With encryption on, the message is
    /// NGEncrypt.EncryptAES(text, NGEncrypt.sNG_PASSWORD_KEY).
    /// </summary>
    public class XMLLogWriter : LogWriter
    {
        public XMLLogWriter(string name, string filePath, bool encrypt)
            : this(name, filePath, null, DefaultMaxFileSizeMB, encrypt)
        {
        }

        public XMLLogWriter(string name, string filePath, string archivePath, int maxFileSizeMB, bool encrypt)
            : base(name, filePath, archivePath, maxFileSizeMB)
        {
            Encrypt = encrypt;
        }

        public bool Encrypt { get; private set; }

        protected override string FormatMessage(QueueMsg msg)
        {
            string text = msg.msg ?? string.Empty;
            if (Encrypt)
                text = NGEncrypt.EncryptAES(text, NGEncrypt.sNG_PASSWORD_KEY);
            StringBuilder sb = new StringBuilder();
            XmlWriterSettings settings = new XmlWriterSettings { OmitXmlDeclaration = true, ConformanceLevel = ConformanceLevel.Fragment };
            using (XmlWriter w = XmlWriter.Create(sb, settings))
            {
                w.WriteStartElement("event");
                w.WriteElementString("datetime", msg.dateTime.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture));
                w.WriteElementString("level", QueueMsg.LevelText(msg.level));
                w.WriteElementString("encrypted", Encrypt ? "true" : "false");
                w.WriteElementString("message", text);
                w.WriteEndElement();
            }
            return sb.Append(Environment.NewLine).ToString();
        }
    }

    /// <summary>The XML log writer under its short name.</summary>
    public class XLogWriter : XMLLogWriter
    {
        public XLogWriter(string name, string filePath, bool encrypt)
            : base(name, filePath, encrypt)
        {
        }

        public XLogWriter(string name, string filePath, string archivePath, bool encrypt)
            : base(name, filePath, archivePath, DefaultMaxFileSizeMB, encrypt)
        {
        }
    }

    /// <summary>An XML log writer seen as an ICoreLogger.</summary>
    public class XMLLogWriterWrapper : ICoreLogger
    {
        public XMLLogWriterWrapper(XMLLogWriter logWriter)
        {
            if (logWriter == null)
                throw new ArgumentNullException("logWriter");
            LogWriter = logWriter;
        }

        public XMLLogWriter LogWriter { get; private set; }

        /// <summary>How many archived files are kept (-1: all).</summary>
        public int LogFrequency
        {
            get { return LogWriter.ArchiveFilesToKeep; }
            set { LogWriter.ArchiveFilesToKeep = value; }
        }

        public void Trace(string message) { Logger.Trace(LogWriter, message); }
        public void Info(string message) { Logger.Info(LogWriter, message); }
        public void Warning(string message) { Logger.Warning(LogWriter, message); }
        public void Error(string message) { Logger.Error(LogWriter, message); }
        public void Critical(string message) { Logger.Critical(LogWriter, message); }
        public string LoggerName { get { return LogWriter.Name; } }
    }
}
