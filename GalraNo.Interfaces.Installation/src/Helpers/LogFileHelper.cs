/*
 * Builds log folder and log archive paths from a base folder.
 */
using System.IO;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class LogFileHelper
    {
        public static readonly string LogFilesFolder = "LogFiles";
        public static readonly string LogFilesArchiveFolder = "LogArchive";

        public static string CreateFullPath(string partialPath)
        {
            return Path.Combine(partialPath, LogFilesFolder);
        }

        public static string CreateFullArchivePath(string partialPath)
        {
            // Adds LogFiles only when the path does not already end with it, with or without a
            // trailing backslash; C:\App and C:\App\LogFiles\ both give
            // C:\App\LogFiles\LogArchive.
            if (!partialPath.EndsWith(LogFilesFolder) && !partialPath.EndsWith(LogFilesFolder + "\\"))
            {
                partialPath = CreateFullPath(partialPath);
            }

            return Path.Combine(partialPath, LogFilesArchiveFolder);
        }
    }
}
