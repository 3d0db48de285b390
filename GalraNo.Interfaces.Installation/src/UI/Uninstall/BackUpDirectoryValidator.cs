/*
 * Checks that a chosen backup path has no invalid characters, is not the current directory and
 * already exists, and returns the first failure as a message.
 */
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.UI.Install;
using System;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.UI;

namespace GalraNo.Interfaces.Installation.UI.Uninstall
{
    public class BackUpDirectoryValidator : IInstallDirectoryValidator
    {
        private IFileSystemManager FileSystemManager { get; set; }

        public BackUpDirectoryValidator(IFileSystemManager fileSystemManager)
        {
            // A null manager fails here at construction rather than at the first validation.
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            this.FileSystemManager = fileSystemManager;
        }

        /// <summary>
        /// Validates the specified directory.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <returns>Result of the validation and an error message if the validation fails.</returns>
        public ValidationResult ValidateDirectory(string path)
        {
            // The path must not be null, because IndexOfAny is called on it.
            if (path.IndexOfAny(Path.GetInvalidPathChars()) != -1)
            {
                return new ValidationResult { Valid = false, Error = "Path Contains Invalid Characters." };
            }

            // The comparison ignores case but is purely textual, so "C:\Data\" and "C:\Data" count
            // as different paths.
            if (path.ToLower() == FileSystemManager.GetCurrentDirectory().ToLower())
            {
                return new ValidationResult { Valid = false, Error = "Backup Path Must Be Different From Current Directory." };
            }

            // Existence is checked on the lowercased path, and only an existing folder passes.
            if (!FileSystemManager.DirectoryExists(path.ToLower()))
            {
                return new ValidationResult { Valid = false, Error = "Specified Directory Does Not Exist." };
            }

            return new ValidationResult { Valid = true };
        }
    }
}
