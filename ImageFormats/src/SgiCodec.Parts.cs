// Written for the build from its callers (SgiCodec.cs): the halves of SgiCodec that the file uses and
// no part holds: the format's identity, the header's fields (the SGI image file header, 512 bytes:
// magic, storage, bytes per channel, dimension, x/y/z size, pixel minimum and maximum, dummy, image
// name, colour map, padding; and the RLE row offset and length tables), the options, the per-plane row
// cursor of the uncompressed reader, the header's fixed-width text fields, and the writing of the
// pixel data (planes one after another, each with its rows from bottom to top, as the readers read
// them; for RLE the offset and length tables first, each row coded by RLECompress).
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class SgiCodec
	{
		// The SGI format's identity in the format list.
		private void OpenFlags()
		{
			formatId = ImGearFormats.SGI;
			formatName = "SGI";
			fullFormatName = "Silicon Graphics Image";
			defaultFileExtension = "sgi;rgb;rgba;bw";
			mimeTypeName = "image/x-sgi";
		}

		private partial class SgiHeader
		{
			public ushort magic;
			public byte rle;
			public byte bpp;
			public ushort dim;
			public ushort xsize;
			public ushort ysize;
			public ushort zsize;
			public UInt32 pixmin;
			public UInt32 pixmax;
			public byte[] dummy;
			public byte[] imagename;
			public UInt32 colormap;
			public byte[] pad;
			// Channels beyond the colour channels.
			public ushort bpc;
			// RLE tables: where each row of each channel starts, and its coded length.
			public UInt32[] StartLength;
			public UInt32[] LengthAddress;
		}

		private partial class SgiOptions
		{
			public bool RLEEnabled;
			public SgiHeader Header;
		}

		// The layout the page is saved in: its channel count, and whether it holds alpha or is grey.
		private static void GetSaveImageProperties(ImGearRasterPage page, ConversionResult savingParams, out int zsize, out bool alpha, out bool gray)
		{
			ImGearColorSpace colorSpace = savingParams.ColorSpace.Value == ImGearColorSpaceIDs.NONE ? page.DIB.ColorSpace : savingParams.ColorSpace;
			int[] depths = savingParams.ChannelDepths ?? page.DIB.ChannelDepths;
			zsize = depths.Length;
			alpha = colorSpace.ContainsAlpha;
			gray = colorSpace.Color == ImGearColorSpaceIDs.Grayscale;
		}

		private void BuildImage(ImGearRasterPage page, EndianStream stream, SgiOptions options, ConversionResult savingParams)
		{
			SgiHeader header = options.Header;
			int width = header.xsize;
			int height = header.ysize;
			int channels = header.zsize;

			// Each row of the page, interleaved, split into its channel planes.
			byte[][][] planes = new byte[channels][][];
			for (int z = 0; z < channels; z++)
				planes[z] = new byte[height][];
			for (int y = 0; y < height; y++)
			{
				ImGearArrayRef raster = savingParams.PassThrough
					? RasterConversion.FetchRaster(page.DIB, y, savingParams)
					: RasterConversion.FetchConvertedRaster(page.DIB, y, savingParams);
				byte[] data = (byte[])raster.Content;
				int row = height - y - 1;
				for (int z = 0; z < channels; z++)
				{
					byte[] plane = new byte[width];
					for (int x = 0; x < width; x++)
						plane[x] = data[raster.Offset + x * channels + z];
					planes[z][row] = plane;
				}
			}

			if (!options.RLEEnabled)
			{
				for (int z = 0; z < channels; z++)
					for (int row = 0; row < height; row++)
						stream.Write(planes[z][row], 0, width);
				return;
			}

			// The tables come first (channel by channel, row by row); they are written again once
			// the rows are in place and their offsets and lengths are known.
			long tableStart = stream.Position;
			UInt32[] starts = new UInt32[channels * height];
			UInt32[] lengths = new UInt32[channels * height];
			for (int i = 0; i < starts.Length * 2; i++)
				stream.WriteInt32(0);
			for (int z = 0; z < channels; z++)
			{
				for (int row = 0; row < height; row++)
				{
					long start = stream.Position;
					RLECompress(stream, planes[z][row]);
					stream.WriteByteValue(0);
					starts[z * height + row] = (UInt32)start;
					lengths[z * height + row] = (UInt32)(stream.Position - start);
				}
			}
			long end = stream.Position;
			stream.Seek(tableStart, IGSeekOrigin.BEGIN);
			foreach (UInt32 start in starts)
				stream.WriteInt32((Int32)start);
			foreach (UInt32 length in lengths)
				stream.WriteInt32((Int32)length);
			stream.Seek(end, IGSeekOrigin.BEGIN);
		}

		/// <summary>
		/// A channel plane's row cursor: rows are read one after another from where the plane
		/// starts, while the planes take turns on one stream.
		/// </summary>
		private class RleRowReader
		{
			private long position;

			public RleRowReader(EndianStream stream)
			{
				Stream = stream;
				position = stream.Position;
			}

			public EndianStream Stream { get; private set; }

			public void SeekRowStart()
			{
				Stream.Seek(position, IGSeekOrigin.BEGIN);
			}

			public void SeekRowEnd()
			{
				position = Stream.Position;
			}
		}

		// The run rules of SGI's RLE (a count with the high bit set copies that many bytes, otherwise
		// the next byte repeats); the reader applies them in readByteRun.
		private class TwosComplementRunRules
		{
		}
	}

	/// <summary>
	/// Writes a byte field of a fixed width: the bytes given, cut or padded with zeros.
	/// </summary>
	internal static class PaddedWriteHelper
	{
		public static void WritePadded(EndianStream stream, byte[] data, int width)
		{
			byte[] field = new byte[width];
			if (data != null)
				Array.Copy(data, field, Math.Min(data.Length, width));
			stream.WriteBytes(field);
		}
	}
}
