// Stands in for SharpBITS.Base's BitsManager (the BITS job manager): it creates download jobs, keeps
// them until they are completed or cancelled and tells of their end through its events.
using System;
using System.Collections.Generic;

namespace SharpBits.Base
{
    public class BitsManager
    {
        private readonly Dictionary<Guid, BitsJob> m_Jobs = new Dictionary<Guid, BitsJob>();

        public event EventHandler<NotificationEventArgs> OnJobTransferred;
        public event EventHandler<ErrorNotificationEventArgs> OnJobError;
        public event EventHandler<BitsInterfaceNotificationEventArgs> OnInterfaceError;

        /// <summary>The jobs not yet completed or cancelled.</summary>
        public Dictionary<Guid, BitsJob> Jobs
        {
            get { lock (m_Jobs) return new Dictionary<Guid, BitsJob>(m_Jobs); }
        }

        public BitsJob CreateJob(string displayName, JobType jobType)
        {
            BitsJob job = new BitsJob(this, displayName, jobType);
            lock (m_Jobs)
                m_Jobs.Add(job.JobId, job);
            return job;
        }

        internal void Remove(BitsJob job)
        {
            lock (m_Jobs)
                m_Jobs.Remove(job.JobId);
        }

        internal void NotifyTransferred(BitsJob job)
        {
            EventHandler<NotificationEventArgs> handler = OnJobTransferred;
            if (handler != null)
                handler(this, new NotificationEventArgs(job));
        }

        internal void NotifyError(BitsJob job, Exception error)
        {
            EventHandler<ErrorNotificationEventArgs> handler = OnJobError;
            if (handler != null)
                handler(this, new ErrorNotificationEventArgs(job, error));
        }

        internal void NotifyInterfaceError(BitsJob job, Exception error)
        {
            EventHandler<BitsInterfaceNotificationEventArgs> handler = OnInterfaceError;
            if (handler != null)
                handler(this, new BitsInterfaceNotificationEventArgs(job, error));
        }
    }
}
