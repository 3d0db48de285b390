namespace GalraNo.Audit.Client
{
    /// <summary>
    /// State of an audit context's connection to the audit database, as its last LoadAuditSettings
    /// left it. Started is the same state as LibraryInitializedSuccessfully: the one name is what the
    /// logon screen compares with, the other what the engines do before they audit.
    /// </summary>
    public enum AuditStatus
    {
        NotInitialized,
        LibraryInitializedSuccessfully,
        Started = LibraryInitializedSuccessfully,
        InitializationFailed
    }
}
