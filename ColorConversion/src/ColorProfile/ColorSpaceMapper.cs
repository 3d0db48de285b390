/*
 * Translates between packed four-character color-space signatures and ImageGear color-space IDs,
 * and from those IDs to native pixel formats. The static constructor fills a seven-entry table
 * once, before any public method can run. ToImageGearSpaceId searches that table by signature and
 * IsKnownSpace searches it by ID, both linearly, and the first match wins. Rendering intents need
 * no table and are converted by plain numeric casts in both directions.
 */
using ImageGear.Core;
namespace ColorProfile
{
	internal sealed class ColorSpaceMapper
	{
		private struct SpaceCorrespondence
		{
			public uint System;

			public ImGearColorSpaceIDs ImageGear;

			public SpaceCorrespondence(uint system, ImGearColorSpaceIDs imageGear)
			{
				this.System = system;
				this.ImageGear = imageGear;
			}
		}

		private static SpaceCorrespondence[] correspondences;

		static ColorSpaceMapper()
		{
			ColorSpaceMapper.InitializeCorrespondences();
		}

		private static void InitializeCorrespondences()
		{
			// Signatures come from ToSignature, so three-letter names such as "RGB" get a trailing
			// space and compare equal to the four-byte form.
			ColorSpaceMapper.SpaceCorrespondence[] array = new ColorSpaceMapper.SpaceCorrespondence[7];
			array[0] = new ColorSpaceMapper.SpaceCorrespondence(ColorSpaceMapper.ToSignature("GRAY"), ImGearColorSpaceIDs.Grayscale);
			array[1] = new ColorSpaceMapper.SpaceCorrespondence(ColorSpaceMapper.ToSignature("RGB"), ImGearColorSpaceIDs.RGB);
			array[2] = new ColorSpaceMapper.SpaceCorrespondence(ColorSpaceMapper.ToSignature("Lab"), ImGearColorSpaceIDs.LAB);
			array[3] = new ColorSpaceMapper.SpaceCorrespondence(ColorSpaceMapper.ToSignature("CMY"), ImGearColorSpaceIDs.CMY);
			array[4] = new ColorSpaceMapper.SpaceCorrespondence(ColorSpaceMapper.ToSignature("YCbr"), ImGearColorSpaceIDs.YCbCr);
			array[5] = new ColorSpaceMapper.SpaceCorrespondence(ColorSpaceMapper.ToSignature("HLS"), ImGearColorSpaceIDs.HLS);
			array[6] = new ColorSpaceMapper.SpaceCorrespondence(ColorSpaceMapper.ToSignature("CMYK"), ImGearColorSpaceIDs.CMYK);
			ColorSpaceMapper.correspondences = array;
		}

		public static ImGearColorSpaceIDs ToImageGearSpaceId(uint systemColorSpace)
		{
			ColorSpaceMapper.SpaceCorrespondence[] array = ColorSpaceMapper.correspondences;
			for (int i = 0; i < array.Length; i++)
			{
				ColorSpaceMapper.SpaceCorrespondence spaceCorrespondence = array[i];
				if (spaceCorrespondence.System == systemColorSpace)
				{
					return spaceCorrespondence.ImageGear;
				}
			}
			// A signature missing from the table maps to NONE rather than failing.
			return ImGearColorSpaceIDs.NONE;
		}

		public static bool IsKnownSpace(ImGearColorSpaceIDs colorSpace)
		{
			// Bits outside ColorMask are cleared first, so an ID carrying extra bits still matches
			// its plain table entry.
			colorSpace &= ImGearColorSpaceIDs.ColorMask;
			ColorSpaceMapper.SpaceCorrespondence[] array = ColorSpaceMapper.correspondences;
			for (int i = 0; i < array.Length; i++)
			{
				ColorSpaceMapper.SpaceCorrespondence spaceCorrespondence = array[i];
				if (spaceCorrespondence.ImageGear == colorSpace)
				{
					return true;
				}
			}
			return false;
		}

		public static ImGearRenderingIntents ToRenderingIntent(uint renderingIntent)
		{
			// The number is kept as is, with no range check, so an unexpected header value becomes
			// an unnamed enum value.
			return (ImGearRenderingIntents)renderingIntent;
		}

		public static uint FromRenderingIntent(ImGearRenderingIntents renderingIntent)
		{
			return (uint)renderingIntent;
		}

		public static IccNative.PixelFormat ToPixelFormat(ImGearColorSpaceIDs colorSpace)
		{
			// Matches the exact value without masking, unlike IsKnownSpace. The three spaces with
			// no dedicated format share TriColor, and NONE or anything else gives Unknown.
			switch (colorSpace)
			{
			case ImGearColorSpaceIDs.Grayscale:
				return IccNative.PixelFormat.Gray;
			case ImGearColorSpaceIDs.RGB:
				return IccNative.PixelFormat.RGB;
			case ImGearColorSpaceIDs.LAB:
				return IccNative.PixelFormat.LAB;
			case ImGearColorSpaceIDs.CMYK:
				return IccNative.PixelFormat.CMYK;
			case ImGearColorSpaceIDs.HLS:
			case ImGearColorSpaceIDs.CMY:
			case ImGearColorSpaceIDs.YCbCr:
				return IccNative.PixelFormat.TriColor;
			default:
				return IccNative.PixelFormat.Unknown;
			}
		}

		private static uint ToSignature(string str)
		{
			// Takes the first four characters, pads missing ones with spaces and packs them
			// big-endian, with the first character in the top byte; each char keeps only its low
			// byte. Example: "RGB" becomes 'R','G','B',' ' = 0x52474220.
			char c = (0 < str.Length) ? str[0] : ' ';
			char c2 = (1 < str.Length) ? str[1] : ' ';
			char c3 = (2 < str.Length) ? str[2] : ' ';
			char c4 = (3 < str.Length) ? str[3] : ' ';
			return (uint)((int)((byte)c4) | (int)((byte)c3 << 8) | (int)((byte)c2 << 16) | (int)((byte)c << 24));
		}
	}
}
