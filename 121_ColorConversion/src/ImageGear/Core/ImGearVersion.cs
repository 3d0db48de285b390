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

		private ImGearVersion()
		{
		}
	}
}
