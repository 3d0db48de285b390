/*
 * Creates the U3D format handler after a license check. While holding the lock it shares with
 * U3DFormat, it loads the native U3D and vector libraries from one directory, starts the U3D
 * library, and gives both libraries the same encoded license data.
 */
using System.Security.Permissions;

using ImageGear.Core;
using App.VectorInterop;
using U3D;

namespace ImageGear.Formats.U3D
{
	/// <summary>Provides the main access point to the ImageGear U3D format handler.</summary>
	public sealed class ImGearU3D
	{
		public ImGearU3D()
		{
		}

		private static void CheckLicense()
		{
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.U3D, 10);
			bool valid = ImGearLicense.IsLicensed();

			if (!valid)
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "U3D is not licensed.");
		}

		/// <summary>
		/// Creates the ImageGear U3D format handler.
		/// </summary>
		/// <returns>The ImageGear U3D format object.</returns>
		public static IImGearFormat CreateU3DFormat()
		{
			// The empty path is passed unchanged to both native loaders as their directory.
			return CreateU3DFormat("");
		}

		[PermissionSet(SecurityAction.Assert, Name="FullTrust")]
		public static IImGearFormat CreateU3DFormat(string libraryPath)
		{
			// The check runs outside the lock, so an unlicensed call throws before any native
			// library is loaded.
			CheckLicense();
			lock(U3DFormat.lockObject)
			{
				return Init(libraryPath);
			}
		}

		private static IImGearFormat Init(string libraryPath)
		{
			// Loading comes first because U3DNative.Init is the first call into this library.
			U3DNative.NativeLoader.LoadFromDirectory(libraryPath);
			U3DNative.Init();
			NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory(libraryPath);
			NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);
			U3DNative.SetLicenseInfo(NativeVectorMethods.EncodedKeyData);
			return new U3DFormat();
		}
	}
}
