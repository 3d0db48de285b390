namespace GalraNo.NextMD.Guardian
{
    /// <summary>Whether the enrollment screen makes a new enrollment or edits one (no source gives the values: only uniqueness matters).</summary>
    public enum EnrollmentModeType
    {
        New,
        Edit
    }
}
