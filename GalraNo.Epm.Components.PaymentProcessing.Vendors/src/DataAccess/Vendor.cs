namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.DataAccess
{
    using System;
    using System.Linq;
    using System.Reflection;
    using System.IO;
    using GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts;

    /// <summary>
    /// Resolves a plug-in assembly by file name and creates its first IVendorEngine class.
    /// </summary>
    [Serializable]
    public class Vendor : IVendorInstanceLoader
    {
        private string _fileName;

        /// <summary>
        /// Intializes a new instance of the <see cref="Vendor"/> class.
        /// </summary>
        /// <param name="fileName">
        /// The file name.
        /// </param>
        public Vendor(string fileName)
        {
            // Empty is rejected as well as null, though both report ArgumentNullException.
            if (string.IsNullOrEmpty(fileName))
            {
                throw new ArgumentNullException("fileName", "A Vendor cannot be created without a filename");
            }

            this._fileName = fileName;
        }

        /// <summary>
        /// Gets an instance of a class that implements IVendorEngine.
        /// </summary>
        /// <returns>
        /// IVendorEngine
        /// </returns>
        public IVendorEngine GetIVendorEngineInstance()
        {
            Assembly asm = LoadPlugInAssembly(this._fileName);
            return GetPlugIn(asm);
        }

        /// <summary>
        /// Loads the plugIn assemlby from the current directory.
        /// </summary>
        /// <param name="fileName">
        /// The file Name.
        /// </param>
        /// <returns>
        /// The assembly
        /// </returns>
        private Assembly LoadPlugInAssembly(string fileName)
        {
            Assembly newAssembly = null;
            // The search is relative to the process working directory, which VendorEngine sets to
            // the caller's local directory before this runs.
            string currentDirectoryPath = Directory.GetCurrentDirectory();

            var directory = new DirectoryInfo(currentDirectoryPath);
            // Every file matching the pattern is loaded in turn, but only the last one matched is
            // returned; when nothing matches, null is returned and GetPlugIn throws.
            foreach (FileInfo file in directory.GetFiles(fileName))
            {
                newAssembly = Assembly.LoadFile(file.FullName);
            }

            return newAssembly;
        }

        /// <summary>
        /// Finds the first class in the given assembly that implements
        /// the IVendorEngine interface and returns an instance of it.
        /// </summary>
        /// <param name="assembly">
        /// The assembly.
        /// </param>
        /// <returns>
        /// The IVendorEngine instance
        /// </returns>
        private static IVendorEngine GetPlugIn(Assembly assembly)
        {
            if( assembly == null )
            {
                throw new ArgumentNullException("assembly");
            }
            
            // The interface is matched by name only, so a same-named interface from another
            // assembly also qualifies; with no match, type is null and CreateInstance throws
            // ArgumentNullException.
            Type type = assembly.GetTypes().FirstOrDefault(t => t.GetInterface("IVendorEngine") != null && t.IsClass);
            return Activator.CreateInstance(type) as IVendorEngine;
        }
    }
}
