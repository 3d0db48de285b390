using System;
using GalraNo.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// A transaction over one connection for the length of a using block: Complete commits, Abort rolls
    /// back, and leaving the block without either rolls back.
    /// </summary>
    public sealed class TransactionalBlock : IDisposable
    {
        private DatabaseClient m_Client;
        private readonly string m_LogTargetName;
        private readonly bool m_Trace;

        public TransactionalBlock(DatabaseClient client)
        {
            m_Client = client;
            m_Client.BeginSmartTransaction();
        }

        /// <summary>A transaction whose start, commit and rollback are traced to the log target where trace is set.</summary>
        public TransactionalBlock(DatabaseClient client, string logTargetName, bool trace)
            : this(client)
        {
            m_LogTargetName = logTargetName;
            m_Trace = trace;
            Trace("Transaction started");
        }

        public void Complete()
        {
            if (m_Client != null)
            {
                DatabaseClient c = m_Client;
                m_Client = null;
                c.CommitSmartTransaction();
                Trace("Transaction committed");
            }
        }

        public void Abort()
        {
            if (m_Client != null)
            {
                DatabaseClient c = m_Client;
                m_Client = null;
                c.RollbackSmartTransaction();
                Trace("Transaction rolled back");
            }
        }

        private void Trace(string message)
        {
            if (m_Trace)
                GalraNo.Core.Logging.Logger.Trace(m_LogTargetName, message);
        }

        public void Dispose()
        {
            Abort();
        }
    }
}
