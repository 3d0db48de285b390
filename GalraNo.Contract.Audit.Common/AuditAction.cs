namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// An audited action, by which an audit report is filtered (part 075). No caller in the repo
    /// names a value; values go here once one does.
    /// </summary>
    public enum AuditAction
    {
    }
}
