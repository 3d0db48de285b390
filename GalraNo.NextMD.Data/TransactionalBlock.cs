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

        public TransactionalBlock(DatabaseClient client)
        {
            m_Client = client;
            m_Client.BeginSmartTransaction();
        }

        public void Complete()
        {
            if (m_Client != null)
            {
                DatabaseClient c = m_Client;
                m_Client = null;
                c.CommitSmartTransaction();
            }
        }

        public void Abort()
        {
            if (m_Client != null)
            {
                DatabaseClient c = m_Client;
                m_Client = null;
                c.RollbackSmartTransaction();
            }
        }

        public void Dispose()
        {
            Abort();
        }
    }
}
