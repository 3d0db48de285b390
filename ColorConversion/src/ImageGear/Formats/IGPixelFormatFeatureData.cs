/*
 * Builds the lookup-table data a page's features need. For a raster page with DICOM display
 * settings, it wraps the summary LUT over the page's DIB in a one-channel LUT.
 */
using ImageGear.Core;
using Codecs;

namespace ImageGear.Formats
{
	internal struct IGPixelFormatFeatureData
	{
		public static IGPixelFormatFeatureData BuildFeatureData(ImGearPage page, ConversionResult conversion)
		{
			IGPixelFormatFeatureData res = new IGPixelFormatFeatureData();
			// For non-raster pages, LUT keeps its default of null.
			if (page is ImGearRasterPage)
			{
                if (((ImGearRasterPage)page).DICOMDisplaySettings != null)
				{
					res.LUT = new ImGearMultichannelLUT(1);
					// If the target format supports photometric interpretation and any is false,
					// an inverted LUT is built from a clone with Inverted cleared, leaving the
					// page's own settings unchanged.
					if (conversion != null &&
						!conversion.any &&
						conversion.pixelFormat.SupportsPhotoInterpretation &&
						((ImGearRasterPage)page).DICOMDisplaySettings.Inverted)
					{
						IImGearDICOMDisplaySettings ddis = ((ImGearRasterPage)page).DICOMDisplaySettings.Clone();
						ddis.Inverted = false;
						res.LUT[0] = ddis.BuildSummaryLUT(page.DIB);
					}
					else
					{
						res.LUT[0] = ((ImGearRasterPage)page).DICOMDisplaySettings.BuildSummaryLUT(page.DIB);
					}
				}
                else
                    res.LUT = null;
			}
			return res;
		}		

		public ImGearMultichannelLUT LUT;
	}
}
