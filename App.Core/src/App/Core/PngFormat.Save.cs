using System.Collections;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	internal partial class PngFormat
	{
		// Chunk types of the PNG extensions that ReadChunks names beside the standard ones: sCAL and
		// oFFs have readers; the reader passes over the others. Which skipped extension stands under
		// which letter does not matter, as each of them is only passed over.
		private const string s = "pCAL";
		private const string t = "sCAL";
		private const string u = "gIFg";
		private const string v = "gIFx";
		private const string w = "oFFs";
		private const string x = "sTER";
		private const string y = "fRAc";

		// The pixel layouts the encoder's PackRow writes: palette 1/4/8 bits, grey 1/4/8/16, grey
		// with alpha and RGB(A) 8/16 bits per channel.
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			if (compression != ImGearCompressions.DEFLATE && compression != ImGearCompressions.NONE)
			{
				return null;
			}
			ArrayList modes = new ArrayList();
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 1, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 4, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 16, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.GyA, 8, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.GyA, 16, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 16, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.RGBA, 8, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.RGBA, 16, 0, null));
			return RasterConversion.PrepareForSave(page, modes, saveOptions, allocateBuffers);
		}

		// Writes the signature, IHDR, the metadata chunks and then the image data (IDAT) and IEND
		// through Encode.
		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
		{
			PngWriteOptions options = (PngWriteOptions)frmtOptions;
			using (ConversionResult convInfo = GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (convInfo == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", (int)ImGearFormats.PNG, (int)compression);
				}
				ImGearDIB dib = ((ImGearPage)page).DIB;
				AT_PNGHEADER png_info = default(AT_PNGHEADER);
				png_info.width = dib.Width;
				png_info.height = dib.Height;
				png_info.bits_per_channel = convInfo.ChannelDepths[0];
				png_info.list = new ChunkList();
				switch (convInfo.ColorSpace.Value)
				{
				case ImGearColorSpaceIDs.Indexed:
					png_info.color_type = IGPNGColorFormat.PNG_CT_PALETTE;
					break;
				case ImGearColorSpaceIDs.GyA:
					png_info.color_type = IGPNGColorFormat.PNG_CT_GRAY_ALPHA;
					break;
				case ImGearColorSpaceIDs.RGB:
					png_info.color_type = IGPNGColorFormat.PNG_CT_COLOR;
					break;
				case ImGearColorSpaceIDs.RGBA:
					png_info.color_type = IGPNGColorFormat.PNG_CT_COLOR_ALPHA;
					break;
				default:
					png_info.color_type = IGPNGColorFormat.PNG_CT_GRAY;
					break;
				}

				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
				stream.Write(sw, 0, sw.Length);

				byte[] ihdr = new byte[13];
				ByteConverter.WriteInt32(png_info.width, ihdr, 0, IGByteOrder.BIG_ENDIAN);
				ByteConverter.WriteInt32(png_info.height, ihdr, 4, IGByteOrder.BIG_ENDIAN);
				ihdr[8] = (byte)png_info.bits_per_channel;
				ihdr[9] = (byte)png_info.color_type;
				AT_PNGCHUNK header = default(AT_PNGCHUNK);
				header.Initialize(TextCodec.GetDefaultBytes("IHDR"), ihdr, ihdr.Length);
				header.WriteTo(stream);

				AddMetadataChunks(ref png_info, options, page, convInfo);
				foreach (AT_PNGCHUNK chunk in png_info.list)
				{
					chunk.WriteTo(stream);
				}

				Encode(stream, page, ref png_info, options, convInfo, dib);
			}
		}

		// The pHYs chunk from the page's resolution, when it is absolute.
		private static void a(ref ChunkList chunks, ConversionResult convInfo, ImGearPage page)
		{
			ImGearResolution res = (ImGearResolution)page.DIB.ImageResolution;
			if (res.Units == ImGearResolutionUnits.NO_ABS || res.XDenominator == 0 || res.YDenominator == 0)
			{
				return;
			}
			res.ConvertUnits(ImGearResolutionUnits.METERS);
			byte[] data = new byte[9];
			ByteConverter.WriteInt32(res.XNumerator / res.XDenominator, data, 0, IGByteOrder.BIG_ENDIAN);
			ByteConverter.WriteInt32(res.YNumerator / res.YDenominator, data, 4, IGByteOrder.BIG_ENDIAN);
			data[8] = 1;
			AddChunk(chunks, TextCodec.GetDefaultBytes("pHYs"), data, data.Length);
		}

		// The PLTE chunk from the palette the page is saved with.
		private static void a(ref ChunkList chunks, ConversionResult convInfo, PngWriteOptions options)
		{
			if (convInfo.ColorSpace.Value != ImGearColorSpaceIDs.Indexed || convInfo.ColorSpaceAttribs.Palette == null)
			{
				return;
			}
			ImGearRGBQuad[] palette = convInfo.ColorSpaceAttribs.Palette;
			byte[] data = new byte[palette.Length * 3];
			for (int i = 0; i < palette.Length; i++)
			{
				data[3 * i] = palette[i].Red;
				data[3 * i + 1] = palette[i].Green;
				data[3 * i + 2] = palette[i].Blue;
			}
			AddChunk(chunks, TextCodec.GetDefaultBytes("PLTE"), data, data.Length);
		}
	}
}
