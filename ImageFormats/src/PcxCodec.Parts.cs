// Written for the build from its callers (ImGearFTModules.cs): the halves of PcxCodec that the file
// uses and no part holds: the format's identity in the format list, the 128-byte PCX header as the
// public ZSoft layout holds it (manufacturer, version, encoding, bits per pixel, window, resolution,
// 16-colour map, planes, bytes per line, palette info, screen size), the run state of the row
// decoder, and the writing of a page (the inverse of DecodeHeader/DecodePixels: the header, then
// each row's planes run-length coded by EncodeBlock; WritePage appends a 256-colour palette).
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class PcxCodec
	{
		// The PCX format's identity in the format list.
		private void RegisterFormat()
		{
			formatId = ImGearFormats.PCX;
			formatName = "PCX";
			fullFormatName = "ZSoft PC Paintbrush";
			defaultFileExtension = "pcx";
			mimeTypeName = "image/x-pcx";
		}

		private struct PcxFileHeader
		{
			public byte Manufacturer;
			public byte Version_info;
			public byte Encoding;
			public byte BitsPerPixel;
			public ushort XLeft;
			public ushort YTop;
			public ushort XRight;
			public ushort YBottom;
			public ushort HorzRes;
			public ushort VertRes;
			public byte[] Palette;
			public byte Reserved1;
			public byte NumBitPlanes;
			public ushort bytesPerLine;
			public ushort PaletteInfo;
			public ushort HorzScreenSize;
			public ushort VertScreenSize;
			public byte[] Reserved2;
		}

		private partial class PcxHeader
		{
			public PcxFileHeader _Header;
			public long m_streamSize;
		}

		// A run that reaches past the end of a row: the value, and how many bytes of it are left.
		private struct RLE_INFO
		{
			public byte Value;
			public int Count;
		}

		private void WriteHeader(ImGearRasterPage page, EndianStream stream, PcxSaveOptions options, ConversionResult savingParams, ref ImGearRGBQuad[] palette)
		{
			ImGearDIB dib = page.DIB;
			int[] depths = savingParams.ChannelDepths ?? dib.ChannelDepths;
			int bits = SumOfBits(depths);
			byte planes = (byte)(bits == 24 ? 3 : 1);
			byte bitsPerPixel = (byte)(bits / planes);
			int bytesPerLine = (dib.Width * bitsPerPixel + 7) / 8;
			bytesPerLine += bytesPerLine & 1;

			byte[] colorMap = new byte[48];
			if (bits < 8)
			{
				int colors = 1 << bits;
				for (int i = 0; i < colors; i++)
				{
					byte grey = (byte)(i * 255 / (colors - 1));
					bool given = palette != null && i < palette.Length;
					colorMap[3 * i] = given ? palette[i].Red : grey;
					colorMap[3 * i + 1] = given ? palette[i].Green : grey;
					colorMap[3 * i + 2] = given ? palette[i].Blue : grey;
				}
			}
			else if (bits == 8 && palette == null)
			{
				// A grey page gets its ramp as the palette that follows the pixels.
				palette = new ImGearRGBQuad[256];
				for (int i = 0; i < 256; i++)
					palette[i].Red = palette[i].Green = palette[i].Blue = (byte)i;
			}

			IImGearResolution resolution = dib.ImageResolution;
			int denominatorX = resolution.XDenominator == 0 ? 1 : resolution.XDenominator;
			int denominatorY = resolution.YDenominator == 0 ? 1 : resolution.YDenominator;

			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			stream.WriteByteValue(0x0A);
			stream.WriteByteValue(5);
			stream.WriteByteValue(1);
			stream.WriteByteValue(bitsPerPixel);
			stream.WriteInt16(0);
			stream.WriteInt16(0);
			stream.WriteInt16((short)(dib.Width - 1));
			stream.WriteInt16((short)(dib.Height - 1));
			stream.WriteInt16((short)(resolution.XNumerator / denominatorX));
			stream.WriteInt16((short)(resolution.YNumerator / denominatorY));
			stream.WriteBytes(colorMap);
			stream.WriteByteValue(0);
			stream.WriteByteValue(planes);
			stream.WriteInt16((short)bytesPerLine);
			stream.WriteInt16((short)(dib.ColorSpace.Value == ImGearColorSpaceIDs.Grayscale ? 2 : 1));
			stream.WriteInt16(0);
			stream.WriteInt16(0);
			stream.WriteBytes(new byte[54]);
		}

		private void WritePixels(ImGearRasterPage page, EndianStream stream, PcxSaveOptions options, ConversionResult savingParams)
		{
			ImGearDIB dib = page.DIB;
			int[] depths = savingParams.ChannelDepths ?? dib.ChannelDepths;
			int bits = SumOfBits(depths);
			int planes = bits == 24 ? 3 : 1;
			int bitsPerPixel = bits / planes;
			int bytesPerLine = (dib.Width * bitsPerPixel + 7) / 8;
			bytesPerLine += bytesPerLine & 1;
			byte[] line = new byte[bytesPerLine * planes];

			for (int y = 0; y < dib.Height; y++)
			{
				ImGearArrayRef raster = savingParams.PassThrough
					? RasterConversion.FetchRaster(dib, y, savingParams)
					: RasterConversion.FetchConvertedRaster(dib, y, savingParams);
				Array.Clear(line, 0, line.Length);
				if (bits == 1)
				{
					int[] runs = (int[])raster.Content ?? PixelStorage.CreateEmptyRow(dib.Width);
					PixelStorage.UnpackRow(runs, line, 0, dib.Width);
				}
				else
				{
					byte[] data = (byte[])raster.Content;
					for (int x = 0; x < dib.Width; x++)
					{
						if (bits == 4)
							line[x >> 1] |= (byte)((data[raster.Offset + x] & 0x0F) << ((x & 1) == 0 ? 4 : 0));
						else if (bits == 8)
							line[x] = data[raster.Offset + x];
						else
							for (int plane = 0; plane < 3; plane++)
								line[plane * bytesPerLine + x] = data[raster.Offset + x * 3 + plane];
					}
				}
				EncodeBlock(stream, line, 0, line.Length);
			}
		}
	}
}
