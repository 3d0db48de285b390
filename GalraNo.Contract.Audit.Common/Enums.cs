namespace GalraNo.Contract.Audit.Common
{
    /// <summary>How a claim was made (or which claim list it is viewed from).</summary>
    public enum ClaimTypeCreated
    {
        Batch,
        Clean,
        Dirty
    }

    /// <summary>Whether a claim was suppressed or released.</summary>
    public enum ClaimSuppressedMethod
    {
        Suppressed,
        Unsuppressed
    }

    /// <summary>How an encounter was opened.</summary>
    public enum EncounterAccessType
    {
        NotSpecified
    }
}
