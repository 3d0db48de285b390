namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>The outcome of installing a Windows service.</summary>
    public enum WindowsServiceInstallStatus
    {
        Success,
        Failure
    }
}
