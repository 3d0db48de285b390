namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;
    using System.Collections.Generic;
    using System.IO;

    using GalraNo.Interfaces.Installation;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a manager for interacting with the management and properties of files and directories.
    /// </summary>
    public class FileSystemManager : IFileSystemManager
    {
        /// <summary>
        /// Copies a file with or without overwriting existing.
        /// </summary>
        /// <param name="sourcePath">The source filepath.</param>
        /// <param name="destinationPath">The destination filepath.</param>
        /// <param name="overwriteExisting">Whether or not to overwrite the file if it already executes.</param>
        public void CopyFile(string sourcePath, string destinationPath, bool overwriteExisting)
        {
            // With overwrite set to false, an existing destination file makes this throw an
            // IOException.
            File.Copy(sourcePath, destinationPath, overwriteExisting);
        }

        /// <summary>
        /// Determines whether the specified path refers to an existing directory on disk.
        /// </summary>
        /// <param name="directory">The directory to check on.</param>
        /// <returns>Whether or not the directory exists.</returns>
        public bool DirectoryExists(string directory)
        {
            return Directory.Exists(directory);
        }

        /// <summary>
        /// Creates a directory on the file system at the specified directory path.
        /// </summary>
        /// <param name="directory">The directory to create.</param>
        public void CreateDirectory(string directory)
        {
            Directory.CreateDirectory(directory);
        }

        /// <summary>
        /// Deletes a directory on the file system at the specified directory path.
        /// </summary>
        /// <param name="directory">The directory to delete.</param>
        public void DeleteDirectory(string directory)
        {
            // This deletes recursively, removing all contents.
            Directory.Delete(directory, true);
        }

        /// <summary>
        /// Gets an all file list for the current directory.
        /// </summary>
        /// <param name="directory">The directory to read the files from.</param>
        /// <returns>A list of all files in the directory.</returns>
        public List<string> GetAllFilesForDirectory(string directory)
        {
            // This returns full paths for the top level only, with no subfolders.
            return new List<string>(Directory.GetFiles(directory));
        }

        /// <summary>
        /// Gets the current directory the application is running at.
        /// </summary>
        /// <returns>The current directory the application is executing at.</returns>
        public string GetCurrentDirectory()
        {
            // The process working directory, which is not necessarily the folder the executable
            // runs from.
            return Directory.GetCurrentDirectory();
        }

        /// <summary>
        /// Determines whether the specified file exists.
        /// </summary>
        /// <param name="filePath">The file to check.</param>
        /// <returns>Whether or not the file exists.</returns>
        public bool FileExists(string filePath)
        {
            return File.Exists(filePath);
        }

        /// <summary>
        /// Removes and deletes the specified file.
        /// </summary>
        /// <param name="filePath">The file to delete.</param>
        public void DeleteFile(string filePath)
        {
            File.Delete(filePath);
        }

        /// <summary>
        /// Gets the parent directory of the specified file path.
        /// </summary>
        /// <param name="filePath">The file to get the parent directory from.</param>
        /// <returns>The parent directory's full path.</returns>
        public string GetParentDirectory(string filePath)
        {
            DirectoryInfo info = Directory.GetParent(filePath);

            // A root path has no parent, so the method returns null. Callers then build log paths
            // from null.
            return info != null ? info.FullName : null;
        }

        /// <summary>
        /// Gets the program files directory (x86) for this machine.
        /// </summary>
        /// <returns>The program files directory.</returns>
        public string GetProgramFilesDirectory()
        {
            // On a 32-bit process this resolves to the x86 folder, and on a 64-bit process to the
            // native one.
            return Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);
        }

        /// <summary>
        /// Gets the desktop directory for the current user.
        /// </summary>
        /// <returns>The directory of the desktop for this current user.</returns>
        public string GetDesktopDirectory()
        {
            return Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
        }
    }
}
