namespace GalraNo.Interfaces.Installation.Contracts.Windows
{
    /// <summary>Starts the helper programs the installer runs and stops running applications.</summary>
    public interface IWindowsProcessManager
    {
        /// <summary>Runs the program to its end and returns its exit code.</summary>
        int StartProcess(string filePath, string arguments);

        void StopAllProcessesWithName(string processName);
    }
}
