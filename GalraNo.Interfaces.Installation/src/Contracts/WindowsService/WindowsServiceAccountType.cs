namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>The account a Windows service runs as.</summary>
    public enum WindowsServiceAccountType
    {
        LocalSystem,
        User
    }
}
