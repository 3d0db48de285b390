/*
 * Provides the public entry point that returns a CGM format object, after applying the CGM license
 * limit and loading the native vector library.
 */
using System;
using System.Security.Permissions;
using App.VectorInterop;
using Cgm;
using ImageGear.Core;

namespace ImageGear.Formats.CGM
{
	public sealed class ImGearCGM
	{
		/// <summary>
		/// Throws NOT_LICENSED when licensing fails, so a format is created only for a licensed
		/// caller.
		/// </summary>
		private static void LicenseCheck()
		{
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.CGM, 10);
			bool licensed = ImGearLicense.IsLicensed();
			if (!licensed)
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "CGM is not licensed.");
		}

        public static IImGearFormat CreateCGMFormat()
        {
            return CreateCGMFormat("");
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public static IImGearFormat CreateCGMFormat(string libraryPath)
        {
            LicenseCheck();
            return LoadFormat(libraryPath);
        }


        /// <summary>
        /// Loads the native library from the given directory before passing it the key data, then
        /// returns a new CgmFormat.
        /// </summary>
        private static IImGearFormat LoadFormat(String aFormatLibPath)
        {
            NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory(aFormatLibPath);
            NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);
            return new CgmFormat();
        }
    }
}
