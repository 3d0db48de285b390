/*
 * Checks the common-formats license feature, then registers one fixed set of codec and format
 * handlers into both the active and the default filter collections; the private constructor leaves
 * the static Initialize as the only entry point.
 */
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;

namespace ImageGear.Formats
{
	public sealed class ImGearCommonFormats
	{
		// this class can't be instantiated
		private ImGearCommonFormats()
		{
		}

		public static void Initialize()
		{
			ImGearLicense.RequireFeature(ImGearLicenseFeature.FORMATS_COMMON, "Common Formats component") ;
			// RegisterFormats builds new handler objects on each call, so each of the two
			// collections gets its own instances.
			RegisterFormats(ImGearFileFormats.Filters);
			RegisterFormats(ImGearFileFormats.DefaultFilters);
		}

		static private void RegisterFormats(ImGearFileFilters fileFilters)
		{
			fileFilters.Add(new TiffCodec());
			fileFilters.Add(new JpegFormat2());
			fileFilters.Add(new PngFormat());
			fileFilters.Add(new GifCodec());
			fileFilters.Add(new BmpFormat());
			fileFilters.Add(new ContainerFormat());
			fileFilters.Add(new IcoCurFormat());
			fileFilters.Add(new IcoCurFormatHandler());
		}
	}
}
