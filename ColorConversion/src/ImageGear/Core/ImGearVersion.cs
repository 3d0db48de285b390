namespace ImageGear.Core
{
	/// <summary>
	/// Version of the imaging library that licences are checked against; major 17 is the version
	/// the library's native companions carry in their file names.
	/// </summary>
	internal sealed class ImGearVersion
	{
		public const int Major = 17;
		public const int Minor = 0;
		// The version that the native libraries of this release carry (the JPEG 2000 interop of 034
		// names 17.0.0.0 for igjpeg2k17nu.dll); the vector, CAD, DWF and U3D loaders ask for it.
		public const string VersionString = "17.0.0.0";

		private ImGearVersion()
		{
		}
	}
}
