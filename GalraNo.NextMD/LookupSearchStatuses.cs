namespace GalraNo.GaldaRel.Interop
{
    /// <summary>How a person lookup ended (no source gives the values: only uniqueness matters).</summary>
    public enum LookupSearchStatuses
    {
        Cancel,
        Ok,
        OkPartial,
        OkWithCreation,
        OkMultiSelect
    }
}
