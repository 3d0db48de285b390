namespace GalraNo.GaldaRel.Templates
{
    /// <summary>The unit of a template set's recurrence (no source gives the values: only uniqueness matters).</summary>
    public enum GaldaRelTemplateSetRecurranceIntervals
    {
        Days,
        Weeks,
        Years
    }
}
