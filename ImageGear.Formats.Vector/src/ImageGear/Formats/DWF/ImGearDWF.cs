using A;

namespace ImageGear.Formats.DWF
{
	/// <summary>
	/// Encapsulates DWF format handling.
	/// </summary>
	public sealed class ImGearDWF
	{
		#region Construction

		public ImGearDWF()
		{
		}

		#endregion Construction

	//============================================================

		/// <summary>
		/// Throws <c>ImGearErrorCodes.UnLicensed</c> if the DWF component is not licensed.
		/// </summary>
		private static void CheckLicense()
		{
			ImageGear.Core.ImGearLicense.C(OY.Formats, 10);
			bool bLicense = ImageGear.Core.ImGearLicense.H();
			if (!bLicense)
			{
				Core.ImGearException.ThrowError(Core.ImGearErrorCodes.UnLicensed, JZD.B(34979));
			}
		}

		/// <summary>
		/// This factory method creates a new DWF format handler.
		/// <para><b>IMPORTANT:</b> Before working with DWF images console/server type 
		/// applications must set <b>ImGearFormats.LibraryPath</b>.</para> 
		/// </summary>
		/// <returns>A new DWF format handler.</returns>
		public static IImGearFormat CreateDWFFormat()
		{
			return CreateDWFFormat("");
		}

		/// <summary>
		/// This factory method creates a new DWF format handler.
		/// <para><b>IMPORTANT:</b> Before working with DWF images console/server type 
		/// applications must set <b>ImGearFormats.LibraryPath</b>.</para> 
		/// </summary>
		/// <param name="libraryPath">Absolute path to native libraries.</param>
		/// <returns>A new format handler.</returns>
		[System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Assert, Name = "FullTrust")]
		public static IImGearFormat CreateDWFFormat(string libraryPath)
		{
			CheckLicense();
			lock (PXD.SyncRoot)
			return CreateDWFFormatHelper(libraryPath);
		}

		private static IImGearFormat CreateDWFFormatHelper(string libraryPath)
		{
			YUD.C.D(libraryPath);
			int resFmtReg = YUD.RO(YUD.B);
			
			return new PXD();
		}
	}
}
