using CommandLine;

namespace GalraNo.Interfaces.Installation.SilentInstaller
{
    /// <summary>
    /// The switches every silent run reads first: the operation, and for an update or uninstall
    /// the existing installation (its folder and, where the database does not name it, its main
    /// service).
    /// </summary>
    public class BaseConfigArguments
    {
        [Option("Operation", Required = true, HelpText = "Install, Update or Uninstall.")]
        public Operation Operation { get; set; }

        [Option("InstallPath", HelpText = "Folder of the installation.")]
        public string InstallPath { get; set; }

        [Option("ServiceName", HelpText = "Main service name of the installation.")]
        public string SelectedMainServiceName { get; set; }
    }
}
