namespace GalraNo.GaldaRel.Interop
{
    /// <summary>How the person lookup searches (no source gives the values: only uniqueness matters).</summary>
    public enum SearchModes
    {
        Manual,
        Direct,
        Multiple,
        PersonLookup
    }
}
