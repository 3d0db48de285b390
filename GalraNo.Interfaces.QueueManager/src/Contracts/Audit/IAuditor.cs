/*
 * Declares an audit sink with one method per queue-entry action, each taking an AuditEntry, plus a
 * Logoff call that takes no entry.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Audit
{
    public interface IAuditor
    {
        void ClaimOrphanedRecord(AuditEntry entry);
        void Commit(AuditEntry entry);
        void Delete(AuditEntry entry);
        void Match(AuditEntry entry);
        void Revert(AuditEntry entry);
        void OrphanRecord(AuditEntry entry);
        void Logoff();
    }
}
