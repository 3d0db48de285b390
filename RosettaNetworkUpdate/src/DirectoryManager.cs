/*
 * Builds file-system paths for the updater. An instance derives a Config folder path from the root
 * it is given. Static helpers join a folder and a name with one separator, and report the Windows
 * folder and the folder holding the running assembly.
 */
using System;
using System.IO;

namespace RosettaNetworkUpdate
{
    public class DirectoryManager
    {
        private string ngRoot = "";
        private string configPath = "";

        public DirectoryManager(string theNgRoot)
        {
            ngRoot = theNgRoot;
            SetConfigPath();
        }

        /// <summary>
        /// Adds a backslash only when the root lacks one, so "D:\NG" and "D:\NG\" both give
        /// "D:\NG\Config". It runs once, from the constructor, so ConfigDirectory is fixed for the
        /// instance's lifetime.
        /// </summary>
        private void SetConfigPath()
        {
            configPath = ngRoot;
            if (!configPath.EndsWith("\\"))
            {
                configPath += "\\";
            }
            configPath += "Config";
        }

        public string ConfigDirectory
        {
            get { return configPath; }
        }

        public string NGRoot
        {
            get
            {
                return ngRoot;
            }
        }

        public static string LocalConfigDirectory
        {
            get { return System.Environment.GetEnvironmentVariable("windir"); }
        }

        public static string FullFilePath(string path, string fileName)
        {
            return AppendPath(path, fileName);
        }

        public static string FullDirectoryPath(string rootPath, string directoryName)
        {
            return AppendPath(rootPath, directoryName);
        }

        /// <summary>
        /// Adds Path.DirectorySeparatorChar only when rootPath does not already end with it, so on
        /// Windows "C:\Data" and "C:\Data\" with "a.dll" both give "C:\Data\a.dll". A null rootPath
        /// throws.
        /// </summary>
        private static string AppendPath(string rootPath, string directoryOrFileName)
        {
            string returnPath = rootPath;

            if (!returnPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                returnPath += Path.DirectorySeparatorChar.ToString();
            }

            returnPath += directoryOrFileName;

            return returnPath;
        }

        public static string CurrentPath
        {
            get
            {
                return Path.GetDirectoryName(
                    System.Reflection.Assembly.GetExecutingAssembly().Location)
                    .ToString();
            }
        }
    }
}
