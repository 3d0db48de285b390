// Written for the build from its callers (RasterFormatCodec.cs): the halves of RasterFormatCodec (the Sun
// raster format, RAS) that the file uses and no part holds, from the public Sun raster layout: the
// format's identity in the format list; the header's eight big-endian words (magic 0x59A66A95, width,
// height, depth, data length, type: 1 standard, 2 run-length coded, colour map type: 0 none, 1 RGB
// planes, and colour map length) as the reader names them; the run-length row decoder (0x80 n v
// repeats v n+1 times, 0x80 0 is a single 0x80, any other byte stands for itself; a run may go on into
// the next row); the 4-bit row unpacking; and the writing of a page: the header with the palette as
// RGB planes, then each row padded to 16 bits (24-bit pixels in blue-green-red order), run-length coded
// when RLE is asked for.
using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class RasterFormatCodec
	{
		private const uint SunRasterMagic = 0x59A66A95;

		// The Sun raster format's identity in the format list.
		private void RegisterFormat()
		{
			formatId = ImGearFormats.RAS;
			formatName = "RAS";
			fullFormatName = "Sun Raster";
			defaultFileExtension = "ras;sun;rs;im1;im8;im24;im32";
			mimeTypeName = "image/x-sun-raster";
		}

		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			if (compression != ImGearCompressions.AUTO && compression != ImGearCompressions.NONE && compression != ImGearCompressions.RLE)
				return null;
			ArrayList formats = new ArrayList();
			formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
			formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
			formats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
			return RasterConversion.PrepareForSave(page, formats, saveOptions, allocateBuffers);
		}

		private delegate void RowReadHandler(EndianStream stream, ImGearRasterPage page, RasterHeader header);

		private partial class RasterHeader
		{
			// The header's words, in file order: magic, width, height, depth, length, type, colour
			// map type, colour map length.
			public uint em;
			public uint b;
			public uint c;
			public uint en;
			public uint e;
			public uint f;
			public uint g;
			public uint h;
			public ImGearResolution er;
			// How the rows of this depth are read (CreatePage chooses it).
			public RowReadHandler es;

			// The header of a page to be saved, written with its colour map.
			public void d(ImGearRasterPage page, EndianStream stream, ConversionResult savingParams, ImGearCompressions compression)
			{
				int[] depths = savingParams.ChannelDepths ?? page.DIB.ChannelDepths;
				int depth = 0;
				foreach (int channel in depths)
					depth += channel;
				ImGearRGBQuad[] palette = depth == 8 ? (savingParams.ColorSpaceAttribs.Palette ?? page.DIB.Palette) : null;

				em = SunRasterMagic;
				b = (uint)page.DIB.Width;
				c = (uint)page.DIB.Height;
				en = (uint)depth;
				e = (uint)(RowLength(page.DIB.Width, depth) * page.DIB.Height);
				f = compression == ImGearCompressions.RLE ? 2U : 1U;
				g = palette != null ? 1U : 0U;
				h = palette != null ? (uint)(palette.Length * 3) : 0U;

				stream.WriteUInt32(em);
				stream.WriteUInt32(b);
				stream.WriteUInt32(c);
				stream.WriteUInt32(en);
				stream.WriteUInt32(e);
				stream.WriteUInt32(f);
				stream.WriteUInt32(g);
				stream.WriteUInt32(h);
				if (palette != null)
				{
					foreach (ImGearRGBQuad color in palette)
						stream.WriteByteValue(color.Red);
					foreach (ImGearRGBQuad color in palette)
						stream.WriteByteValue(color.Green);
					foreach (ImGearRGBQuad color in palette)
						stream.WriteByteValue(color.Blue);
				}
			}
		}

		// Bytes a row takes in the file: whole bytes, padded to 16 bits.
		private static int RowLength(int width, int depth)
		{
			int length = (width * depth + 7) / 8;
			return length + length % 2;
		}

		private static void UnpackNibbles(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
		{
			for (int x = 0; x < count; x++)
			{
				byte packed = source[sourceOffset + x / 2];
				target[targetOffset + x] = (byte)((x % 2) == 0 ? packed >> 4 : packed & 0x0F);
			}
		}

		private static ImGearArrayRef FetchRow(ImGearRasterPage page, int y, ConversionResult savingParams)
		{
			return savingParams.PassThrough
				? RasterConversion.FetchRaster(page.DIB, y, savingParams)
				: RasterConversion.FetchConvertedRaster(page.DIB, y, savingParams);
		}

		private static void WriteRow(EndianStream stream, byte[] row, ImGearCompressions compression)
		{
			if (compression != ImGearCompressions.RLE)
			{
				stream.WriteBytes(row);
				return;
			}
			int i = 0;
			while (i < row.Length)
			{
				int run = 1;
				while (i + run < row.Length && run < 256 && row[i + run] == row[i])
					run++;
				if (run > 2 || row[i] == 0x80)
				{
					// A run, or a single escape byte, is coded as 0x80, count - 1, value.
					stream.WriteByteValue(0x80);
					stream.WriteByteValue((byte)(run - 1));
					if (run > 1 || row[i] != 0x80)
						stream.WriteByteValue(row[i]);
					else
						run = 1;
				}
				else
				{
					stream.WriteByteValue(row[i]);
					run = 1;
				}
				i += run;
			}
		}

		// 1-bit rows: the page's runs as packed bits.
		private void a(ImGearRasterPage page, EndianStream stream, ConversionResult savingParams, ImGearCompressions compression)
		{
			byte[] row = new byte[RowLength(page.DIB.Width, 1)];
			for (int y = 0; y < page.DIB.Height; y++)
			{
				int[] runs = (int[])FetchRow(page, y, savingParams).Content ?? PixelStorage.CreateEmptyRow(page.DIB.Width);
				Array.Clear(row, 0, row.Length);
				PixelStorage.UnpackRow(runs, row, 0, page.DIB.Width);
				WriteRow(stream, row, compression);
			}
		}

		// 8-bit rows: one palette index a pixel.
		private void b(ImGearRasterPage page, EndianStream stream, ConversionResult savingParams, ImGearCompressions compression)
		{
			byte[] row = new byte[RowLength(page.DIB.Width, 8)];
			for (int y = 0; y < page.DIB.Height; y++)
			{
				ImGearArrayRef raster = FetchRow(page, y, savingParams);
				Array.Copy((byte[])raster.Content, raster.Offset, row, 0, page.DIB.Width);
				WriteRow(stream, row, compression);
			}
		}

		// 24-bit rows: blue, green, red.
		private void c(ImGearRasterPage page, EndianStream stream, ConversionResult savingParams, ImGearCompressions compression)
		{
			byte[] row = new byte[RowLength(page.DIB.Width, 24)];
			for (int y = 0; y < page.DIB.Height; y++)
			{
				ImGearArrayRef raster = FetchRow(page, y, savingParams);
				byte[] data = (byte[])raster.Content;
				for (int x = 0; x < page.DIB.Width; x++)
				{
					row[3 * x] = data[raster.Offset + 3 * x + 2];
					row[3 * x + 1] = data[raster.Offset + 3 * x + 1];
					row[3 * x + 2] = data[raster.Offset + 3 * x];
				}
				WriteRow(stream, row, compression);
			}
		}

		/// <summary>
		/// Decodes Sun raster run-length data. A run left over at the end of a row is kept and
		/// continued at the start of the next one.
		/// </summary>
		private class RleRowDecoder : RowDecoder
		{
			private int pendingCount;
			private byte pendingValue;

			public override void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int length)
			{
				int filled = 0;
				while (filled < length)
				{
					if (pendingCount > 0)
					{
						int count = Math.Min(pendingCount, length - filled);
						ArrayResizer.a(buffer, offset + filled, count, pendingValue);
						filled += count;
						pendingCount -= count;
						continue;
					}
					byte value = stream.ReadByte();
					if (value != 0x80)
					{
						buffer[offset + filled++] = value;
						continue;
					}
					int n = stream.ReadByte();
					if (n == 0)
					{
						buffer[offset + filled++] = 0x80;
						continue;
					}
					pendingValue = stream.ReadByte();
					pendingCount = n + 1;
				}
			}
		}
	}
}
