/*
 * Allocates the scratch buffers that a pixel format's feature flags call for, and only those.
 */
using ImageGear.Core;
using App.Metadata;

namespace ImageGear.Formats
{
	internal struct IGPixelFormatFeatureBuffers
	{
		public static IGPixelFormatFeatureBuffers CreateBuffers(IGPixelFormatFeatures valueFeatures, int[] channelDepths, int bitsPerChannel)
		{
			IGPixelFormatFeatureBuffers res = new IGPixelFormatFeatureBuffers();

			// Without DICOM display support, LUTTransformBuffer keeps its default value.
			if (valueFeatures.SupportsDICOMDisplaySettings)
			{
                res.LUTTransformBuffer = PixelStorage.GetBuffer(channelDepths, bitsPerChannel);
			}
			return res;
		}

		public ImGearArrayRef LUTTransformBuffer;
	}
}
