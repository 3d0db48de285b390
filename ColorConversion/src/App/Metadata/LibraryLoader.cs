/*
 * Loads a named native library into the process at most once per instance, optionally checking
 * first that the file found on the search path has an exact file version string, and frees it when
 * the object is finalized. LoadFromDirectory switches the process current directory so the search
 * includes that folder, and restores it even if loading throws. A zero handle after loading raises
 * CANT_LOAD_LIBRARY.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Text;

using ImageGear.Core;

namespace App.Metadata
{
    [
        SuppressMessage("Microsoft.Globalization", "CA1405:ComVisibleTypeBaseTypesShouldBeComVisible", Justification = "DLLImports not supporting COM visibility won't be called anyway")
    ]
    class LibraryLoader
    {
        private readonly String _library_name;
        private readonly String _version;
        private IntPtr _handle = IntPtr.Zero;


        public LibraryLoader(String lName, String lVersion)
        {
            _handle = IntPtr.Zero;
            _library_name = lName;
            _version = lVersion;
        }

        public void Load()
        {
            // An empty path leaves the current directory untouched, so the normal search order
            // applies.
            LoadFromDirectory("");
        }

        public void LoadFromDirectory(String path)
        {
            // Already loaded 
            if (IntPtr.Zero != _handle) return;

            // Backup current directory
            var curDir = Environment.CurrentDirectory;

            // Set directory for library loading
            if (path != "")
            {
                // The current directory belongs to the whole process, so other threads see this
                // value until the finally block puts it back.
                Environment.CurrentDirectory = path;
            }

            try
            {
                // The version check runs before LoadLibrary and while the directory is changed, so
                // SearchPath looks in the same place and a mismatch throws before any handle is
                // taken.
                CheckVersion();

                _handle = NativeMethods.LoadLibrary(_library_name);
            }
            finally
            {
                // Restore directory after loading
                if (path != "")
                {
                    Environment.CurrentDirectory = curDir;
                }
            }

            if (IntPtr.Zero == _handle)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, "Loading library " + _library_name + " Failed!");
            }
        }

        private void CheckVersion()
        {
            if (null == _version) return; // No need to check

            uint res;
            StringBuilder path = new StringBuilder(256);
            // The buffer holds 256 characters, and a return of 0 means no matching file was found.
            res = NativeMethods.SearchPath(null, _library_name, null, 256, path, null);
            if (0 == res)
            {
                // Not found!
                ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, "Failed to find library " + _library_name);
            }


            FileVersionInfo info = FileVersionInfo.GetVersionInfo(path.ToString());
            if (info.FileVersion != _version)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, "Library " + _library_name + " had invalid version " + info.FileVersion + ", expected " + _version);
            }
        }

        /// <summary>
        /// The handle is released only when the garbage collector finalizes this object.
        /// </summary>
        ~LibraryLoader()
        {
            if (IntPtr.Zero != _handle)
            {
                NativeMethods.FreeLibrary(_handle);
            }
        }

    }
}
