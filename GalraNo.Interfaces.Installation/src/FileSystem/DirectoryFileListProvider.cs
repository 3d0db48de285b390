/*
 * Lists the files in one directory through an injected IFileSystemManager and returns only their
 * names, without the directory part. The directory and manager are fixed at construction and must
 * not be null. GetFileList throws when the directory is missing, and subclasses override it to
 * change that.
 */
using System;
using System.Collections.Generic;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.Installation.FileSystem
{
    public class DirectoryFileListProvider : IFileListProvider
    {
        protected IFileSystemManager FileManager{ get; set; }
        protected string Directory { get; set; }

        public DirectoryFileListProvider(string directory, IFileSystemManager fileManager)
        {
            if (directory == null)
            {
                throw new ArgumentNullException("Directory");
            }
            if (fileManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            FileManager = fileManager;
            Directory = directory;
        }
        
        public virtual List<string> GetFileList()
        {
            if (!FileManager.DirectoryExists(Directory))
            {
                // This throws a plain Exception, so callers cannot catch a more specific type.
                throw new Exception("Unable to get file list - directory does not exist.");
            }

            // Path.GetFileName strips each path down to its name, so C:\logs\a.txt becomes a.txt.
            return GetFileListFromDirectoryFileList(FileManager.GetAllFilesForDirectory(Directory));
        }

        private List<string> GetFileListFromDirectoryFileList(List<string> directoryFileList)
        {
            var fileList = new List<string>();

            foreach (var file in directoryFileList)
            {
                fileList.Add(Path.GetFileName(file));
            }

            return fileList;
        }
    }
}
