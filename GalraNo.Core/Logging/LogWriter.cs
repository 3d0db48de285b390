using System;
using System.IO;
using System.Linq;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// Writes log entries to one file. When the file reaches its size limit it is moved to the archive
    /// folder (name_yyyyMMddHHmmssfff.ext) and a new file is started.
    /// </summary>
    public abstract class LogWriter : IDisposable
    {
        /// <summary>Size limit used when a writer is given none: 2 MB.</summary>
        public const int DefaultMaxFileSizeMB = 2;

        private readonly object m_Lock = new object();
        private bool m_Disposed;

        /// <summary>A writer that keeps its entries elsewhere than in a file (it overrides WriteEntry).</summary>
        protected LogWriter(string name)
        {
            logName = name;
            ArchiveFilesToKeep = -1;
        }

        protected LogWriter(string name, string filePath, string archivePath, int maxFileSizeMB)
        {
            if (string.IsNullOrEmpty(filePath))
                throw new ArgumentNullException("filePath");
            logName = name;
            FilePath = filePath;
            ArchivePath = archivePath;
            MaxFileSize = (maxFileSizeMB > 0 ? maxFileSizeMB : DefaultMaxFileSizeMB) * 1024L * 1024L;
            ArchiveFilesToKeep = -1;
            string dir = Path.GetDirectoryName(Path.GetFullPath(filePath));
            if (!string.IsNullOrEmpty(dir))
                Directory.CreateDirectory(dir);
            // The file exists from the start; an existing file is appended to.
            using (new FileStream(filePath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)) { }
        }

        /// <summary>The log target name of this writer.</summary>
        public string logName { get; private set; }

        public string Name
        {
            get { return logName; }
        }

        public string FilePath { get; private set; }

        public string ArchivePath { get; private set; }

        public long MaxFileSize { get; private set; }

        /// <summary>How many archived files of this log are kept; -1 keeps all.</summary>
        public int ArchiveFilesToKeep { get; set; }

        public bool IsDisposed
        {
            get { return m_Disposed; }
        }

        public void WriteMessage(QueueMsg msg)
        {
            if (msg == null)
                return;
            lock (m_Lock)
            {
                if (m_Disposed)
                    throw new ObjectDisposedException(GetType().Name);
                WriteEntry(msg);
            }
        }

        /// <summary>Stores one entry: appends its text to the file (archiving a full file first).</summary>
        protected virtual void WriteEntry(QueueMsg msg)
        {
            ArchiveIfFull();
            File.AppendAllText(FilePath, FormatMessage(msg));
        }

        /// <summary>The text one entry adds to the file, line end included: "yyyy-MM-dd HH:mm:ss.fff LVL message".</summary>
        protected virtual string FormatMessage(QueueMsg msg)
        {
            return string.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1} {2}{3}", msg.dateTime, QueueMsg.LevelText(msg.level), msg.msg, Environment.NewLine);
        }

        private void ArchiveIfFull()
        {
            FileInfo fi = new FileInfo(FilePath);
            if (!fi.Exists || fi.Length < MaxFileSize || string.IsNullOrEmpty(ArchivePath))
                return;
            Directory.CreateDirectory(ArchivePath);
            string baseName = Path.GetFileNameWithoutExtension(FilePath);
            string target = Path.Combine(ArchivePath, string.Format("{0}_{1:yyyyMMddHHmmssfff}{2}", baseName, DateTime.Now, Path.GetExtension(FilePath)));
            File.Move(FilePath, target);
            if (ArchiveFilesToKeep >= 0)
            {
                var old = new DirectoryInfo(ArchivePath).GetFiles(baseName + "_*" + Path.GetExtension(FilePath))
                    .OrderByDescending(f => f.Name).Skip(ArchiveFilesToKeep);
                foreach (FileInfo f in old)
                    f.Delete();
            }
            if (Logger.ArchiveDaysToKeep > 0)
            {
                foreach (FileInfo f in new DirectoryInfo(ArchivePath).GetFiles(baseName + "_*" + Path.GetExtension(FilePath)))
                    if (f.LastWriteTime < DateTime.Now.AddDays(-Logger.ArchiveDaysToKeep))
                        f.Delete();
            }
        }

        public void Dispose()
        {
            lock (m_Lock)
            {
                if (m_Disposed)
                    return;
                m_Disposed = true;
            }
            Logger.RemoveWriter(this);
        }
    }

    /// <summary>Writes plain text lines (LogWriter.FormatMessage).</summary>
    public class TextLogWriter : LogWriter
    {
        public TextLogWriter(string name, string filePath) : this(name, filePath, null)
        {
        }

        public TextLogWriter(string name, string filePath, string archivePath)
            : base(name, filePath, archivePath, DefaultMaxFileSizeMB)
        {
        }
    }
}
