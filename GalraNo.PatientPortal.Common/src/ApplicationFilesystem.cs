/*
 * Implements IApplicationFilesystem over System.IO, giving callers a replaceable layer for file
 * and directory access. Every member is an explicit interface implementation, so it can be reached
 * only through an IApplicationFilesystem reference. The members that take a path reject a null or
 * empty path with ArgumentNullException before touching the disk, and pass any other failure
 * straight up from System.IO. The executable root is fixed at construction, while the writable
 * root is worked out again on every read.
 */
using System;
using System.Reflection;
using System.IO;

namespace GalraNo.PatientPortal.Common
{
    public sealed class ApplicationFilesystem : IApplicationFilesystem
    {
        private string m_ExecutableRoot;

        public ApplicationFilesystem()
        {
            Assembly assembly = this.GetType().Assembly;
            string location = assembly.Location;

        
            // This is the directory holding the assembly that defines this class. It is computed
            // once, so later changes to the working directory do not affect ExecutableRoot.
            m_ExecutableRoot = Path.GetDirectoryName(location);
        }


        void IApplicationFilesystem.CreateDirectory(string path)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentNullException("path");

            // This also creates any missing parent directories, and does nothing if the directory
            // already exists.
            Directory.CreateDirectory(path);
        }

        bool IApplicationFilesystem.DirectoryExists(string path)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentNullException("path");

            return Directory.Exists(path);
        }

        string IApplicationFilesystem.ExecutableRoot
        {
            get { return m_ExecutableRoot; }
        }

        bool IApplicationFilesystem.FileExists(string path)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentNullException("path");

            return File.Exists(path);
        }

        byte[] IApplicationFilesystem.ReadBinaryFile(string path)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentNullException("path");

            return File.ReadAllBytes(path);
        }

        string IApplicationFilesystem.ReadTextFile(string path)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentNullException("path");

            return File.ReadAllText(path);
        }

        string IApplicationFilesystem.WritableRoot
        {
            get
            {
               // FromAppConfig is called on every read of this property, and nothing is cached
               // here.
               AppSettings appSettings = AppSettings.FromAppConfig();
                
                string logPath = appSettings.Log.Path;
                // When the configured log directory does not exist, the result falls back to two
                // fixed subfolders under the machine-wide common application data folder. That
                // folder is returned but never created. A null or empty Log.Path also takes this
                // branch, because Directory.Exists returns false for it.
                if (Directory.Exists(logPath) == false)
                {
                    logPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
                    return Path.Combine(logPath, "GalraNo", "Enterprise Patient Portal");
                }
                else
                    return logPath;  
            }
        }

        void IApplicationFilesystem.WriteBinaryFile(string path, byte[] content)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentNullException("path");

            File.WriteAllBytes(path, content);
        }

        void IApplicationFilesystem.WriteTextFile(string path, string content)
        {
            if (string.IsNullOrEmpty(path))
                throw new ArgumentNullException("path");

            // This creates the file or overwrites an existing one, and File.WriteAllText writes
            // UTF-8 without a byte-order mark.
            File.WriteAllText(path, content);
        }
    }
}
