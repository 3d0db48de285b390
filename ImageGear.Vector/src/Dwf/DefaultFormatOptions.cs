using IGFormatOptions = Codecs.FormatOptions;
namespace Dwf
{
	internal class DefaultFormatOptions : IGFormatOptions
	{
		// The reader's buffer size and the raster format that pages are embedded in (047's copy of
		// the format, PXD, registers 512 and PDF as their defaults).
		internal int a = 512;
		internal ImageGear.Formats.ImGearFormats ig = ImageGear.Formats.ImGearFormats.PDF;

		public DefaultFormatOptions()
		{
		}
	}
}
