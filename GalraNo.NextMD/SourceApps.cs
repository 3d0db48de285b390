namespace GalraNo.GaldaRel.Interop
{
    /// <summary>The program a person lookup is made for (no source gives the values: only uniqueness matters).</summary>
    public enum SourceApps
    {
        Portal,
        NexTech
    }
}
