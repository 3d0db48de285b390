// Stands in for SharpBITS.Base's BitsJob: one transfer job. Resume downloads its files into temporary
// files; Complete makes them available under their names (as BITS does), Cancel drops them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Threading;

namespace SharpBits.Base
{
    public enum JobType
    {
        Download = 0,
        Upload
    }

    public enum JobState
    {
        Queued = 0,
        Connecting,
        Transferring,
        Suspended,
        Error,
        Transferred,
        Acknowledged,
        Cancelled
    }

    public class BitsJob
    {
        private readonly BitsManager m_Manager;
        private readonly List<KeyValuePair<string, string>> m_Files = new List<KeyValuePair<string, string>>();

        internal BitsJob(BitsManager manager, string displayName, JobType jobType)
        {
            m_Manager = manager;
            JobId = Guid.NewGuid();
            DisplayName = displayName;
            JobType = jobType;
            State = JobState.Suspended;
        }

        public Guid JobId { get; private set; }

        public string DisplayName { get; set; }

        public JobType JobType { get; private set; }

        public JobState State { get; private set; }

        /// <summary>Seconds to wait before a failed transfer is tried again.</summary>
        public uint MinimumRetryDelay { get; set; }

        public void AddFile(string remoteName, string localName)
        {
            m_Files.Add(new KeyValuePair<string, string>(remoteName, localName));
        }

        public BitsFiles EnumFiles()
        {
            BitsFiles files = new BitsFiles();
            foreach (KeyValuePair<string, string> file in m_Files)
                files.Add(new BitsFile(file.Value));
            return files;
        }

        public void Resume()
        {
            if (State != JobState.Suspended)
                return;
            State = JobState.Queued;
            ThreadPool.QueueUserWorkItem(delegate { Transfer(); });
        }

        private void Transfer()
        {
            State = JobState.Transferring;
            try
            {
                using (WebClient client = new WebClient())
                {
                    foreach (KeyValuePair<string, string> file in m_Files)
                        client.DownloadFile(file.Key, TempName(file.Value));
                }
            }
            catch (WebException ex)
            {
                State = JobState.Error;
                if (ex.Status == WebExceptionStatus.ConnectFailure || ex.Status == WebExceptionStatus.NameResolutionFailure)
                    m_Manager.NotifyInterfaceError(this, ex);
                else
                    m_Manager.NotifyError(this, ex);
                return;
            }
            catch (Exception ex)
            {
                State = JobState.Error;
                m_Manager.NotifyError(this, ex);
                return;
            }
            State = JobState.Transferred;
            m_Manager.NotifyTransferred(this);
        }

        /// <summary>Ends a transferred job: its files take their names.</summary>
        public void Complete()
        {
            foreach (KeyValuePair<string, string> file in m_Files)
            {
                string temp = TempName(file.Value);
                if (File.Exists(temp))
                {
                    if (File.Exists(file.Value))
                        File.Delete(file.Value);
                    File.Move(temp, file.Value);
                }
            }
            State = JobState.Acknowledged;
            m_Manager.Remove(this);
        }

        /// <summary>Ends the job and drops what it transferred.</summary>
        public void Cancel()
        {
            foreach (KeyValuePair<string, string> file in m_Files)
            {
                string temp = TempName(file.Value);
                if (File.Exists(temp))
                    File.Delete(temp);
            }
            State = JobState.Cancelled;
            m_Manager.Remove(this);
        }

        private static string TempName(string localName)
        {
            return Path.Combine(Path.GetDirectoryName(Path.GetFullPath(localName)), "BIT" + Path.GetFileName(localName) + ".tmp");
        }
    }

    public class BitsFile
    {
        internal BitsFile(string localName)
        {
            LocalName = localName;
        }

        public string LocalName { get; private set; }
    }

    public class BitsFiles : List<BitsFile>
    {
    }
}
