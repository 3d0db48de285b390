/*
 * Builds the path for launching MSMQInstaller.exe from a given directory, along with fixed
 * arguments that are always "/ForceInstall /Show".
 */
using System.IO;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class MSMQInstallerCommandLineHelper
    {
        private const string MSMQInstallerName = "MSMQInstaller.exe";

        public static string CreateMSMQInstallerPath(string currentDirectory)
        {
            return Path.Combine(currentDirectory, MSMQInstallerName);
        }

        public static string CreateCommandLineArguments()
        {
            return "/ForceInstall /Show";
        }
    }
}
