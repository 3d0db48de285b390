using System.Collections.Generic;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    /// <summary>What the installer calls on FileSystemManager (the members its implementations share).</summary>
    public interface IFileSystemManager
    {
        void CopyFile(string sourcePath, string destinationPath, bool overwriteExisting);
        void CreateDirectory(string directory);
        void DeleteDirectory(string directory);
        void DeleteFile(string filePath);
        bool DirectoryExists(string directory);
        bool FileExists(string filePath);
        List<string> GetAllFilesForDirectory(string directory);
        string GetCurrentDirectory();
        string GetDesktopDirectory();
        string GetParentDirectory(string filePath);
        string GetProgramFilesDirectory();
    }
}
