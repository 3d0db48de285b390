namespace GalraNo.GaldaRel.Interop
{
    /// <summary>The person the lookup found.</summary>
    public interface INGCLookupPerson
    {
        string PersonID { get; }
    }
}
