/*
 * Checks that ASP.NET MVC 3 is present by testing whether its folder exists under the program
 * files directory that the injected file system manager reports. The answer always comes back as
 * an OperationResult, and exceptions are never thrown out of the check.
 */
namespace GalraNo.Interfaces.Installation.PreRequisites
{
    using System;
    using System.IO;

    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Contracts.PreRequisites;

    public class AspMvcChecker : IPreRequisiteChecker
    {
        /// <summary>
        /// Appended to the program files directory, so the folder checked is "&lt;program
        /// files&gt;\Microsoft ASP.NET\ASP.NET MVC 3".
        /// </summary>
        public static readonly string AspSubPath = Path.Combine("Microsoft ASP.NET", "ASP.NET MVC 3");

        private IFileSystemManager FileSystemManager { get; set; }

        public AspMvcChecker(IFileSystemManager fileSystemManager)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            FileSystemManager = fileSystemManager;
        }

        public OperationResult CheckPreRequisites()
        {
            // Any exception, including one from resolving the program files directory, becomes a
            // Failure result whose message carries the exception text.
            try
            {
                var aspPath = GetAspMvcPath();

                // Only the folder's existence is tested, not its contents.
                if (FileSystemManager.DirectoryExists(aspPath))
                {
                    return new OperationResult { Status = OperationStatus.Success };
                }

                return new OperationResult { Status = OperationStatus.Failure, Error = "ASP.NET MVC 3 Not Installed." };
            }
            catch (Exception ex)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Unable to Determine MVC Status: " + ex };
            }
        }

        private string GetAspMvcPath()
        {
            return Path.Combine(FileSystemManager.GetProgramFilesDirectory(), AspSubPath);
        }
    }
}
