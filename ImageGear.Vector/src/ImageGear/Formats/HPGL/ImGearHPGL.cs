using System.Security;
using System.Security.Permissions;

using ImageGear.Core;

using App.VectorInterop;
using CadVectorFormats;



namespace ImageGear.Formats.HPGL
{
	/// <summary>
	/// Utility class for creating format objects that read and write HPGL files. 
	/// </summary>
	/// <remarks>
	/// Use this class for creating format objects for the HPGL file format.
	/// </remarks>	
	public sealed class ImGearHPGL
	{
		/// <seealso cref='ImGearHPGL.ImGearHPGL'>ImGearHPGL Constructor</seealso>
		public ImGearHPGL()
		{
		}

		/// <summary>
		/// Throws ImGearException when the licence check fails, so no native library is loaded for
		/// an unlicensed caller.
		/// </summary>
		private static void CheckLicense()
		{
			// This reuses the CAD feature, so one CAD licence enables HPGL too.
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.AUTOCAD, 10);

			// Check the license for the HPGL format
			bool bValid = ImGearLicense.IsLicensed();

			if ( !bValid )
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "HPGL is not licensed.");
			}
		}

		/// <overload>Create an ImGearHPGL file format coder that reads and writes the HPGL file format.</overload>
		/// <summary>
		/// This overload creates an IImGearFormat object that indicates what the attributes
		/// of this coder are and lets you know if this coder can read or write certain types
		/// of files.
		/// </summary>
		/// <returns>The IImGearFormat object for this coder.</returns>
		/// <remarks>
		/// An ImGearException is thrown if the HPGL format is not licensed.
		/// <para></para>
		/// <para>
		/// If you need more information about the ImGearHPGL class and how it's used for
		/// reading and writing HPGL files, refer to the ImageGear Developer's Guide.
		/// </para>
		/// </remarks>		
		/// <seealso cref='IImGearFormat'>IImGearFormat</seealso>
		public static IImGearFormat CreateHPGLFormat()
		{
			// An empty path leaves the choice of library location to the loader, as described for
			// libraryPath.
			return CreateHPGLFormat("");
		}

		/// <param name="libraryPath">Indicates where the ImageGear for C++ for Formats HPGL library should be loaded 
		/// from. If the path is not exist or blank, the locations that will be searched for the library are explained 
		/// in the ImageGear Developer's Guide.</param>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public static IImGearFormat CreateHPGLFormat(string libraryPath)
		{
			CheckLicense();

			// Unlike the CAD factories, this takes no lock, because it loads only the vector
			// library and not the CAD engine.
			return CreateHpglFormatCore(libraryPath);
		}

		private static IImGearFormat CreateHpglFormatCore(string libraryPath)
		{
			// ensure that the native vector library is loaded
			NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory(libraryPath);
			// The vector library has to get its licence data before the format object that uses it
			// is created.
			NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);

			// return a reference to the ImageGear object reflecting the HPGL format
			return new CadFormat();
		}

	}
}
