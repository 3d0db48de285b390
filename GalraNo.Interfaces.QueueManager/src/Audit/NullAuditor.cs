/*
 * Implements IAuditor with an empty body in every method, so each call records nothing and returns
 * at once.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Audit;

namespace GalraNo.Interfaces.QueueManager.Audit
{
    public class NullAuditor : IAuditor
    {
        #region Auditor Interface

        /// <summary>
        /// The entry is never read, so a null entry is accepted here as well.
        /// </summary>
        public void ClaimOrphanedRecord(AuditEntry entry)
        {

        }

        public void Commit(AuditEntry entry)
        {

        }

        public void Delete(AuditEntry entry)
        {

        }

        public void Match(AuditEntry entry)
        {

        }

        public void Revert(AuditEntry entry)
        {

        }

        public void Logoff()
        {

        }


        public void OrphanRecord(AuditEntry entry)
        {

        }

        #endregion Interface
    }
}
