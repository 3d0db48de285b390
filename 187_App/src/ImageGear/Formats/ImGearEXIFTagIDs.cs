namespace ImageGear.Formats
{
	/// <summary>
	/// Tags of the EXIF directories that the codecs name, by their number in the file.
	/// </summary>
	public enum ImGearEXIFTagIDs
	{
		/// <summary>
		/// The pointer to the EXIF directory (0x8769); EXIF_IFD is the same tag.
		/// </summary>
		EXIFIFDPointer = 34665,
		EXIF_IFD = 34665,
		ExifVersion = 36864,
		IGEXIF_ComponentsConfiguration = 37121,
		MakerNote = 37500,
		FlashpixVersion = 40960,
		IGEXIF_ColorSpace = 40961,
		IGEXIF_PixelXDimension = 40962,
		IGEXIF_PixelYDimension = 40963
	}
}
