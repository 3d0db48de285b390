/*
 * Describes a pixel layout: a colour space, a bit depth per channel, a total bit depth, opaque
 * format data and feature flags. The constructors either give every channel one depth, take only a
 * total bit depth, or sum an explicit per-channel array. Each one checks the depths against the
 * channel count of the colour space.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace Codecs
{
	internal class PixelFormat
	{
		public static IGPixelFormatFeatures DefaultFeatures;

		/// <summary>
		/// Formats built without explicit features get both feature flags cleared.
		/// </summary>
		static PixelFormat()
		{
			// Set DefaultFormatFeatures
			DefaultFeatures.SupportsDICOMDisplaySettings = false;
			DefaultFeatures.SupportsPhotoInterpretation = false;
		}

		public PixelFormat(ImGearColorSpaceIDs colorSpaceID, int channelDepth, int maxBitDepth, Object formatData)
			: this(colorSpaceID, channelDepth, maxBitDepth, formatData, DefaultFeatures)
		{
		}

		public PixelFormat(ImGearColorSpaceIDs colorSpaceID, int channelDepth, int maxBitDepth, Object formatData, IGPixelFormatFeatures formatFeatures)
		{
			if (channelDepth < 0 || maxBitDepth < 0)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}

			// At least one of the two depths must be given, because a total is derived from the
			// per-channel depth or checked against it.
			if (channelDepth == 0 && maxBitDepth == 0)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}

			this.ColorSpace = new ImGearColorSpace(colorSpaceID);
			// A nonzero channelDepth applies to every channel, so with three channels and depth 8
			// a zero maxBitDepth becomes 24, and a maxBitDepth of 16 is rejected because 16 < 24.
			if (channelDepth != 0)
			{
                int channels = RasterConversion.CountChannels(this.ColorSpace);
				this.ChannelDepths = new int[channels];
				for (int channel = 0; channel < channels; channel++)
					this.ChannelDepths[channel] = channelDepth;

				if (maxBitDepth == 0)
				{
                    maxBitDepth = channelDepth * channels;
				}
				else if (maxBitDepth < channelDepth * channels)
				{
					ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE);
				}
			}
			else
			{
				// Without a per-channel depth, ChannelDepths stays null and maxBitDepth must allow
				// at least one bit per colour and alpha channel.
				if (RasterConversion.CountColorAndAlphaChannels(this.ColorSpace) > maxBitDepth)
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
				}
			}
			this.TotalBitDepth = maxBitDepth;
			this.FormatData = formatData;
			this.Features = formatFeatures;
		}

		public PixelFormat(ImGearColorSpaceIDs colorSpaceID, int[] channelDepths, Object formatData, IGPixelFormatFeatures formatFeatures)
		{
			this.ColorSpace = new ImGearColorSpace(colorSpaceID);
            int channels = RasterConversion.CountChannels(this.ColorSpace);
			if (channels != channelDepths.Length)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			// The caller's array is stored by reference, and its length must equal the colour
			// space's channel count.
			this.ChannelDepths = channelDepths;

			// The total is the plain sum of the channels, so {5, 6, 5} gives 16.
			TotalBitDepth = 0;
			for (int channel = 0; channel < channels; channel++)
			{
				TotalBitDepth += this.ChannelDepths[channel];
			}

			this.FormatData = formatData;
			this.Features = formatFeatures;
		}

		public ImGearColorSpace ColorSpace;
		public int[] ChannelDepths;
		public int TotalBitDepth;
		public Object FormatData;
		public IGPixelFormatFeatures Features;		
	}
}
