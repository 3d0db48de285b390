/*
 * Checks a JFIF thumbnail extension code and decodes the thumbnail in two steps:
 * CreateThumbnailPage allocates an RGB page sized from the header's JFIF thumbnail width and
 * height, then DecodeThumbnailPixels rewinds the stream and passes that page with this decoder's
 * JPEGHeader to JpegFormat.a.
 */
using Codecs;
using App.Metadata;
using ImageGear.Formats;
using TiffCodecs;

namespace App.Core
{
	internal partial class JpegFormat
	{
		public partial class JfifThumbnailFormat : FormatBase
		{
			public partial class ThumbnailDecoder : BasicFormatInfo
			{
				public void Read(EndianStream stream)
				{
					short num = stream.ReadByte();
					short num2 = num;
					// Only codes 16, 17 and 19 pass; any other byte, such as 18, reaches the
					// default branch and raises an invalid-header error.
					switch (num2)
					{
					case 16:
					case 17:
					case 19:
						break;
					default:
						global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "JFIF ExtensionCode is wrong.");
						break;
					}
				}

				public global::ImageGear.Core.ImGearRasterPage CreateThumbnailPage(JpegFormat2.JpegHeaderData header)
				{
					ImGearFileFormats.Filters.Get(ImGearFormats.JPG);
					var jpegheader = header.JPEGHeader;
					// The three 8s give each RGB channel one 8-bit sample.
					global::ImageGear.Core.ImGearRasterPage result = new global::ImageGear.Core.ImGearRasterPage((int)jpegheader.JFIF.ThumbnailWidth, (int)jpegheader.JFIF.ThumbnailHeight, new global::ImageGear.Core.ImGearColorSpace(global::ImageGear.Core.ImGearColorSpaceIDs.RGB), new int[]
					{
						8,
						8,
						8
					}, false);
					return result;
				}

				public void DecodeThumbnailPixels(global::ImageGear.Core.ImGearRasterPage page, EndianStream stream)
				{
					// Decoding starts at offset zero, whatever earlier reads consumed.
					stream.Seek(0L, global::ImageGear.Core.IGSeekOrigin.BEGIN);
					ImGearFileFormats.Filters.Get(ImGearFormats.JPG);
					var jpegheader = this.JPEGHeader;
					// The cast throws if the page's DIB is not an ArrayDIB.
					JpegFormat.a((ArrayDIB)page.DIB, stream, jpegheader);
				}

				public override ImGearCompressions CommonCompression
				{
					get
					{
						return ImGearCompressions.JPEG;
					}
				}

				public ThumbnailDecoder()
				{
				}
			}
		}
	}
}
