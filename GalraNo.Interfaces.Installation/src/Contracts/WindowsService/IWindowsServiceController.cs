namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>Starts and stops installed services, waiting at most the timeout (seconds) for each.</summary>
    public interface IWindowsServiceController
    {
        bool StartService(string serviceName, int timeout);

        bool StopService(string serviceName, int timeout);

        bool StopService(string serviceName, int timeout, out string error);
    }
}
