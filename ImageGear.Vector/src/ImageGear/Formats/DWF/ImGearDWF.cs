using System.Security;
using System.Security.Permissions;
using System.Threading;


using App.VectorInterop;
using Dwf;
using ImageGear.Core;

namespace ImageGear.Formats.DWF
{
    /// <summary>
    /// ImGearDWF is the main class for ImageGear DWF support.
    /// You can use it to create ImGearDWF object implementing IImGearFormat.
    /// </summary>
    public sealed class ImGearDWF
    {
        // check for a valid license before loading the DWF libraries.
        private static void CheckLicense()
        {
            ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.DWF, 10);
            bool valid = ImGearLicense.IsLicensed();
            if (!valid)
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "DWF is not licensed.");
            }
        }

        /// <summary>
        /// Create IImGearFormat for DWF support.
        /// </summary>
        /// <returns>IImGearFormat for DWF support</returns>
        public static IImGearFormat CreateDWFFormat()
        {
            // An empty path is passed as the libraryPath for default loading.
            return CreateDWFFormat("");
        }

        /// <summary>
        /// Create IImGearFormat for DWF support
        /// </summary>
        /// <param name="libraryPath">Path used to load the native ImageGear vector library.</param>
        /// <returns>IImGearFormat for DWF support</returns>
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public static IImGearFormat CreateDWFFormat(string libraryPath)
        {
            // The license is checked before the lock is taken, so an unlicensed call never loads
            // the native library.
            CheckLicense();
            IImGearFormat myFormat;
            // Library loading and format creation are serialised on the lock shared with
            // DwfFormat. The finally block releases the lock even when Load or licence setup
            // throws.
            Monitor.Enter(DwfFormat.Locker);
            try
            {
                myFormat = CreateDWFFormatInternal(libraryPath);
            }
            finally
            {
                Monitor.Exit(DwfFormat.Locker);
            }
            return myFormat;
        }

        // helper method to CreateDWFFormat - untrusted part
        private static IImGearFormat CreateDWFFormatInternal(string libraryPath)
        {
            NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory(libraryPath);
            NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);
            return new DwfFormat();
        }
    }
}
