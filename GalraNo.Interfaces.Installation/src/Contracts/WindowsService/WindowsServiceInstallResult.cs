namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    /// <summary>
    /// Contains the results from a call into a Windows Service Install Manager to perform
    /// an install of a windows service.
    /// </summary>
    public class WindowsServiceInstallResult
    {
        /// <summary>
        /// Gets or sets the Status of the windows service install.
        /// </summary>
        public WindowsServiceInstallStatus Status { get; set; }

        /// <summary>
        /// Contains the error message in the case of a failure.
        /// </summary>
        public string Error { get; set; }
    }
}
