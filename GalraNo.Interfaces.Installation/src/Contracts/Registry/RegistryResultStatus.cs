namespace GalraNo.Interfaces.Installation.Contracts.Registry
{
    /// <summary>The outcome of a registry read or write.</summary>
    public enum RegistryResultStatus
    {
        Success,
        Error
    }
}
