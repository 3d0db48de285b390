using System.Security;
using System.Security.Permissions;

using ImageGear.Core;
using ImageGear.Vector;

using App.VectorInterop;
using CadInterop;

namespace ImageGear.Formats.CAD
{
	/// <summary>
    /// Utility class for creating format objects that read and write CAD files. 
    /// </summary>
    /// <remarks>
    /// Use this class for creating format objects for the DWG and DXF file formats.
   	/// </remarks>	
	public sealed class ImGearCAD
	{
		/// <seealso cref='ImGearCAD.ImGearCAD'>ImGearCAD Constructor</seealso>
		public ImGearCAD()
		{
		}


		/// <summary>
		/// Throws ImGearException when the licence check fails, so no native library is loaded and
		/// no format object is returned without a valid licence.
		/// </summary>
		private static void CheckLicense()
		{
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.AUTOCAD, 10);

			// Check the license for the CAD format
			bool bValid = ImGearLicense.IsLicensed();

			if ( !bValid )
			{
                // The message names CAD, and the same check runs for both DWG and DXF.
                ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "CAD is not licensed.");
			}
		}

		/// <overload>Create an ImGearCAD file format coder that reads and writes the DWG file format.</overload>
		/// <summary>
		/// This overload creates an IImGearFormat object that indicates what the attributes
		/// of this coder are and lets you know if this coder can read or write certain types
		/// of files.
		/// </summary>
		/// <returns>The IImGearFormat object for this coder.</returns>
		/// <remarks>
		/// An ImGearException is thrown if the CAD format is not licensed.
		/// <para></para>
		/// <para>
		/// If you need more information about the ImGearCAD class and how it's used for
		/// reading and writing CAD files, refer to the ImageGear Developer's Guide.
		/// </para>
		/// </remarks>		
		/// <seealso cref='IImGearFormat'>IImGearFormat</seealso>
        public static IImGearFormat CreateDWGFormat()
		{
			// An empty path leaves the choice of library location to the loader, as described for
			// libraryPath.
			return CreateDWGFormat("");
        }

		/// <param name="libraryPath">Indicates where the ImageGear for C++ for Formats CAD library should be loaded 
		/// from. If the path is not exist or blank, the locations that will be searched for the library are explained 
		/// in the ImageGear Developer's Guide.</param>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public static IImGearFormat CreateDWGFormat(string libraryPath)
		{
			// The licence is checked before the lock is taken, so an unlicensed call never waits
			// on other threads or touches native code.
			CheckLicense();

			IImGearFormat f;
			// DwgFormatBase.SyncRoot serialises native loading, CAD_init and setting the licence info,
			// so concurrent DWG and DXF creation cannot interleave these steps.
			lock (DwgFormatBase.SyncRoot)
			{
				f = CreateDwgFormatCore(libraryPath);
			}
			
			return f;
        }


		/// <summary>
		/// This overload creates an IImGearFormat object that indicates what the attributes
		/// of this coder are and lets you know if this coder can read or write certain types
		/// of files.
		/// </summary>
		/// <returns>The IImGearFormat object for this coder.</returns>
		/// <remarks>
		/// An ImGearException is thrown if the CAD format is not licensed.
		/// <para></para>
		/// <para>
		/// If you need more information about the ImGearCAD class and how it's used for
		/// reading and writing CAD files, refer to the ImageGear Developer's Guide.
		/// </para>
		/// </remarks>		
		/// <seealso cref='IImGearFormat'>IImGearFormat</seealso>
        public static IImGearFormat CreateDXFFormat()
		{
			// An empty path leaves the choice of library location to the loader, as described for
			// libraryPath.
			return CreateDXFFormat("");
		}
	

		/// <param name="libraryPath">Indicates where the ImageGear for C++ for Formats CAD library should be loaded 
		/// from. If the path is not exist or blank, the locations that will be searched for the library are explained 
		/// in the ImageGear Developer's Guide.</param>
		[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
		public static IImGearFormat CreateDXFFormat(string libraryPath)
		{
			CheckLicense();

			IImGearFormat f;
			// This takes the same lock as CreateDWGFormat, because both formats share one native
			// CAD library and engine state.
			lock (DwgFormatBase.SyncRoot)
			{
				f = CreateDxfFormatCore(libraryPath);
			}
			
			return f;
        }


		/// <summary>
		/// The CAD library is loaded and initialised first, then the vector library, and licence
		/// data is passed to both before a format object is returned. Call this only while holding
		/// DwgFormatBase.SyncRoot.
		/// </summary>
		private static IImGearFormat CreateDwgFormatCore(string libraryPath)
		{
			// ensure that the native library is loaded from the specified path
			NativeCad.NativeLoader.LoadFromDirectory(libraryPath);

			// initialize the native CAD engine
			NativeCad.CAD_init();

			// ensure that the native vector library is loaded
			NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory(libraryPath);
			// The same encoded key data goes to both native libraries; each one gets it
			// separately.
			NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);
			NativeCad.CAD_set_license_info(NativeVectorMethods.EncodedKeyData);

			// return a reference to the ImageGear object reflecting the DWG format
			return new DwgFormat();
		}

		/// <summary>
		/// This mirrors CreateDwgFormatCore step for step and differs only in the object it
		/// returns. Keep the two in step and call this only under DwgFormatBase.SyncRoot.
		/// </summary>
		private static IImGearFormat CreateDxfFormatCore(string libraryPath)
		{
			// ensure that the native library is loaded from the specified path
			NativeCad.NativeLoader.LoadFromDirectory(libraryPath);

			// initialize the native CAD engine
			NativeCad.CAD_init();

			// ensure that the native vector library is loaded
			NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory(libraryPath);
			NativeVectorMethods.GpbVectSetLicenseInfo(NativeVectorMethods.EncodedKeyData);
			NativeCad.CAD_set_license_info(NativeVectorMethods.EncodedKeyData);

			// return a reference to the ImageGear object reflecting the DXF format
			return new DxfFormat();
		}

	}

}
