/*
 * A file lister that treats a missing directory as empty instead of as an error. It returns an
 * empty list before the base class would throw.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.Installation.FileSystem
{
    public class LogDirectoryFileListProvider : DirectoryFileListProvider
    {
        public LogDirectoryFileListProvider(string directory, IFileSystemManager fileSystemManager)
            : base(directory, fileSystemManager)
        {
        }
        
        public override List<string> GetFileList()
        {
            if (!FileManager.DirectoryExists(Directory))
            {
                return new List<string>();
            }

            // The base call checks the directory again before listing it.
            return base.GetFileList();
        }
    }
}
