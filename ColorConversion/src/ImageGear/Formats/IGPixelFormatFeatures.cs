using ImageGear.Core;
using Codecs;

namespace ImageGear.Formats
{
	/// <summary>
	/// What a pixel format carries beside its pixels: DICOM display settings (applied as a display
	/// LUT) and a photometric interpretation of its own.
	/// </summary>
	internal struct IGPixelFormatFeatures
	{
		public bool SupportsDICOMDisplaySettings;
		public bool SupportsPhotoInterpretation;

		/// <summary>
		/// The features a page asks of the chosen format: its DICOM display settings, and with them
		/// the format's own photometric interpretation.
		/// </summary>
		public static IGPixelFormatFeatures MergeFeatures(ImGearPage page, ConversionResult conversion)
		{
			IGPixelFormatFeatures res = new IGPixelFormatFeatures();
			res.SupportsDICOMDisplaySettings = page is ImGearRasterPage && ((ImGearRasterPage)page).DICOMDisplaySettings != null;
			res.SupportsPhotoInterpretation = res.SupportsDICOMDisplaySettings && conversion.Features.SupportsPhotoInterpretation;
			return res;
		}

		/// <summary>
		/// A format's features as they bear on its pixels: the photometric interpretation counts
		/// only together with DICOM display settings.
		/// </summary>
		public static IGPixelFormatFeatures MergeFeatures(IGPixelFormatFeatures features)
		{
			IGPixelFormatFeatures res = new IGPixelFormatFeatures();
			res.SupportsDICOMDisplaySettings = features.SupportsDICOMDisplaySettings;
			res.SupportsPhotoInterpretation = features.SupportsDICOMDisplaySettings && features.SupportsPhotoInterpretation;
			return res;
		}

		public static IGPixelFormatFeatures MergeFeatures(IGPixelFormatFeatures first, IGPixelFormatFeatures second)
		{
			IGPixelFormatFeatures res = new IGPixelFormatFeatures();
			res.SupportsDICOMDisplaySettings = first.SupportsDICOMDisplaySettings || second.SupportsDICOMDisplaySettings;
			res.SupportsPhotoInterpretation = first.SupportsPhotoInterpretation || second.SupportsPhotoInterpretation;
			return res;
		}

		public static bool DiffersFrom(IGPixelFormatFeatures first, IGPixelFormatFeatures second)
		{
			return first.SupportsDICOMDisplaySettings != second.SupportsDICOMDisplaySettings
				|| first.SupportsPhotoInterpretation != second.SupportsPhotoInterpretation;
		}
	}
}
