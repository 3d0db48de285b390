/*
 * Chooses the PixelTransform that turns pixels of a given color space into three output bytes.
 * Create reduces the ID to a base ID. When profiles are enabled, it tries ICC profile transforms
 * for two base IDs, and otherwise uses the built-in per-space converters. CreateForProfile prefers
 * a transform built for a caller-supplied profile and falls back to Create. Create never returns
 * null, because the last fallback always yields a NullConverter2.
 */
using System.IO;
using ImageGear.Core;
namespace ColorConversion
{
	internal abstract class ColorConverter2 : PixelTransform
	{
		public ColorConverter2(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID) : base(colorSpaceID, false)
		{
		}
		public static PixelTransform Create(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID)
		{
			// Keeps only the low byte of the ID, for example 0x0203 becomes 3.
			int baseId = (int)colorSpaceID & 255;
			switch (colorSpaceID)
			{
			case ImageGear.Core.ImGearColorSpaceIDs.RGBA:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBPA:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBAEx:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBPAEx:
				// For the four RGBA-style IDs the whole value is kept instead, with bit 1024
				// cleared (−1025 is the complement of 1024).
				baseId = (int)colorSpaceID & -1025;
				break;
			}
			PixelTransform converter = null;
			if (ImageGear.Core.ImGearColorProfileManager.EnableProfiles)
			{
				// Only base IDs 6 and 9 get a profile transform here; every other ID goes straight
				// to the built-in converters.
				switch (baseId)
				{
				case 6:
					// CreateDefaultProfileTransform has no LAB case and returns null for it, so
					// the LAB transform comes from ProfileTransformBase.Create below.
					converter = ColorConverter2.CreateDefaultProfileTransform(ImageGear.Core.ImGearColorSpaceIDs.LAB);
					if (converter == null)
					{
						converter = ProfileTransformBase.Create(ImageGear.Core.ImGearColorSpaceIDs.LAB);
					}
					break;
				case 9:
					converter = ColorConverter2.CreateDefaultProfileTransform(ImageGear.Core.ImGearColorSpaceIDs.CMYK);
					if (converter == null)
					{
						converter = ProfileTransformBase.Create(ImageGear.Core.ImGearColorSpaceIDs.CMYK);
					}
					break;
				}
			}
			// Reached when profiles are disabled, when the base ID has no profile case, or when no
			// profile transform could be built.
			if (converter == null)
			{
				converter = ColorConverter2.CreateBuiltInConverter((ImageGear.Core.ImGearColorSpaceIDs)baseId);
				if (converter == null)
				{
					// Base IDs with no built-in converter get NullConverter2, which leaves the
					// output untouched.
					converter = ColorConverter2.CreateBuiltInConverter(ImageGear.Core.ImGearColorSpaceIDs.NONE);
				}
			}
			return converter;
		}
		public static PixelTransform CreateForProfile(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID, ImageGear.Core.ImGearColorProfile profile)
		{
			// Without profile support, or without a profile, this behaves exactly like Create.
			if (!ImageGear.Core.ImGearColorProfileManager.EnableProfiles || profile == null)
			{
				return ColorConverter2.Create(colorSpaceID);
			}
			int baseId = (int)colorSpaceID & 255;
			switch (colorSpaceID)
			{
			case ImageGear.Core.ImGearColorSpaceIDs.RGBA:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBPA:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBAEx:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBPAEx:
				baseId = (int)colorSpaceID & -1025;
				break;
			}
			// A default transform is reused only when it was built from this very profile
			// instance.
			PixelTransform converter = ColorConverter2.CreateDefaultProfileTransform((ImageGear.Core.ImGearColorSpaceIDs)baseId);
			if (converter != null)
			{
				ProfileTransformBase transform = (ProfileTransformBase)converter;
				if (transform.IsSameProfile(profile))
				{
					return transform;
				}
			}
			// Otherwise a new transform is built from the given profile; if that yields null, the
			// plain Create path is used.
			converter = ProfileTransformBase.CreateForProfile((ImageGear.Core.ImGearColorSpaceIDs)baseId, profile);
			if (converter == null)
			{
				return ColorConverter2.Create(colorSpaceID);
			}
			return converter;
		}
		/// <summary>
		/// Maps an ID to a built-in converter and returns null for any ID not listed. RGB maps to
		/// BgrConverter.
		/// </summary>
		private static PixelTransform CreateBuiltInConverter(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID)
		{
			switch (colorSpaceID)
			{
			case ImageGear.Core.ImGearColorSpaceIDs.NONE:
				return new NullConverter2();
			case ImageGear.Core.ImGearColorSpaceIDs.Grayscale:
				return new GrayToRgbConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.IHS:
				return new IhsConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.HLS:
				return new HlsConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.LAB:
				return new LabConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.YIQ:
				return new YiqConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.CMY:
				return new CmyConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.YCbCr:
				return new YCbCrConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.YUV:
				return new YuvConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.CMYK:
				return new CmykConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.RGB:
				return new BgrConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.RGBA:
				return new RgbaBlendConverter();
			case ImageGear.Core.ImGearColorSpaceIDs.RGBPA:
				return new PremultipliedRgbaConverter();
			}
			return null;
		}
		/// <summary>
		/// Only RGB, RGBA, RGBPA and CMYK have default profile transforms; every other ID gives
		/// null.
		/// </summary>
		private static PixelTransform CreateDefaultProfileTransform(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID)
		{
			switch (colorSpaceID)
			{
			case ImageGear.Core.ImGearColorSpaceIDs.RGB:
				return ProfileTransformBase.Create(ImageGear.Core.ImGearColorSpaceIDs.RGB);
			case ImageGear.Core.ImGearColorSpaceIDs.RGBA:
				return ProfileTransformBase.Create(ImageGear.Core.ImGearColorSpaceIDs.RGBA);
			case ImageGear.Core.ImGearColorSpaceIDs.RGBPA:
				return ProfileTransformBase.Create(ImageGear.Core.ImGearColorSpaceIDs.RGBPA);
			case ImageGear.Core.ImGearColorSpaceIDs.CMYK:
				return ProfileTransformBase.Create(ImageGear.Core.ImGearColorSpaceIDs.CMYK);
			}
			return null;
		}
	}
}
