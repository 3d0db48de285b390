using System;

namespace RosettaNetworkUpdate
{
    /// <summary>
    /// One file the queue manager needs: its plain file name and the flag the dependency list gives
    /// it; the installer copies it from this program's folder into the environment's Rosetta folder.
    /// </summary>
    public class QueueManagerDependency
    {
        public QueueManagerDependency(string fileName, bool shared)
        {
            FileName = fileName;
            Shared = shared;
        }

        public string FileName { get; private set; }

        /// <summary>The flag the dependency list sets (true for most of the control-suite libraries).</summary>
        public bool Shared { get; private set; }

        /// <summary>The file's path in the given folder.</summary>
        public string GetFullPath(string directory)
        {
            return DirectoryManager.FullFilePath(directory, FileName);
        }
    }
}
