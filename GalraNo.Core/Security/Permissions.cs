namespace GalraNo.Core.Security
{
    /// <summary>
    /// The kinds of access a user's permission grants on one area. No source gives their values:
    /// only uniqueness matters, so they are numbered in order.
    /// </summary>
    public enum PermissionTypes
    {
        Select,
        Insert,
        Update,
        Delete
    }

    /// <summary>
    /// The chart areas whose access is checked (documents and the reconciled categories). No
    /// source gives their values: only uniqueness matters, so they are numbered in order.
    /// </summary>
    public enum PermissionIds
    {
        DocumentsAccess,
        AllergiesAccess,
        MedicationAccess,
        ProblemsAccess,
        ProceduresAccess
    }
}
