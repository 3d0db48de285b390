namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>Win32_Service ErrorControl values: what happens when the service fails to start.</summary>
    public enum ErrorHandleType
    {
        UserIsNotNotified = 0,
        UserIsNotified = 1,
        SystemRestartedWithLastGoodConfiguration = 2,
        SystemAttemptsToStartWithGoodConfiguration = 3
    }
}
