using System.Security;
using System.Security.Permissions;


using App.VectorInterop;
using Dgn;
using ImageGear.Core;

namespace ImageGear.Formats.DGN
{
    /// <summary>
    /// ImGearDGN is the main class for ImageGear DGN support.
    /// You can use it to create ImGearDGN object implementing IImGearFormat.
    /// </summary>
    public sealed class ImGearDGN
    {
        /// <summary>
        /// Create IImGearFormat for DGN support.
        /// </summary>
        /// <returns>IImGearFormat for DGN support</returns>
        public static IImGearFormat CreateDGNFormat()
        {
            // An empty path is passed as the libraryPath for default loading.
            return CreateDGNFormat("");
        }

        /// <summary>
        /// Create IImGearFormat for DGN support
        /// </summary>
        /// <param name="libraryPath">Path used to load the native ImageGear vector library.</param>
        /// <returns>IImGearFormat for DGN support</returns>
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public static IImGearFormat CreateDGNFormat(string libraryPath)
        {
            // Unlike DWF, no licence check and no lock are applied before loading.
            return CreateDGNFormatInternal(libraryPath);
        }

        // helper method to CreateDGNFormat - untrusted part
        private static IImGearFormat CreateDGNFormatInternal(string libraryPath)
        {
            // The native library is loaded before the licence info is set, because setting it
            // calls into that library.
            NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory(libraryPath);
            NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);
            return new VectorFormat();
        }
    }
}
