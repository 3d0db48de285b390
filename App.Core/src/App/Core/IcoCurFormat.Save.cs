using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace App.Core
{
	internal partial class IcoCurFormat
	{
		private const int DirectorySize = 6 + 16;

		private static int BitCountOf(ConversionResult convInfo)
		{
			return convInfo.ChannelDepths.Length == 4 ? 32 : convInfo.ChannelDepths[0];
		}

		private static int PaletteEntriesOf(ConversionResult convInfo)
		{
			int bits = BitCountOf(convInfo);
			return bits <= 8 ? 1 << bits : 0;
		}

		// Writes the directory of one image: the header counts and its entry, with the size and
		// offset of the image that follows.
		private void WriteIconDirectory(ImGearRasterPage page, EndianStream stream, ConversionResult convInfo, IcoCurHeader header, IcoCurIDs id)
		{
			ImGearDIB dib = ((ImGearPage)page).DIB;
			int bits = BitCountOf(convInfo);
			int colors = PaletteEntriesOf(convInfo);
			header.Reserved = 0;
			header.ResourceType = (short)id;
			header.ImageCount = 1;
			header.WriteHeaderCounts(stream);
			header.DirectoryEntry.bWidth = (char)(dib.Width >= 256 ? 0 : dib.Width);
			header.DirectoryEntry.bHeight = (char)(dib.Height >= 256 ? 0 : dib.Height);
			header.DirectoryEntry.bColorCount = (char)(colors >= 256 ? 0 : colors);
			header.DirectoryEntry.bResereved = (char)0;
			header.DirectoryEntry.wPlanes = 1;
			header.DirectoryEntry.wBitCount = (short)bits;
			header.DirectoryEntry.dwBytesInRes = (uint)(40 + colors * 4 + (AlignedRowSize(dib.Width, bits) + AlignedRowSize(dib.Width, 1)) * dib.Height);
			header.DirectoryEntry.dwImageOffset = DirectorySize;
			header.WriteDirectoryEntry(stream);
			stream.WriteInt32((int)header.DirectoryEntry.dwBytesInRes);
			stream.WriteInt32((int)header.DirectoryEntry.dwImageOffset);
		}

		// Writes the bitmap header (twice the height, for the colour rows and the mask), the
		// palette, the colour rows and the mask rows, bottom row first; the mask is set where
		// an RGBA pixel is transparent.
		private void WriteIconImage(ImGearRasterPage page, EndianStream stream, ConversionResult convInfo, IcoCurHeader header)
		{
			ImGearDIB dib = ((ImGearPage)page).DIB;
			int width = dib.Width;
			int height = dib.Height;
			int bits = BitCountOf(convInfo);
			int colors = PaletteEntriesOf(convInfo);
			int colorRowSize = AlignedRowSize(width, bits);
			int maskRowSize = AlignedRowSize(width, 1);

			header.BitmapInfo.biSize = 40;
			header.BitmapInfo.biWidth = width;
			header.BitmapInfo.biHeight = height * 2;
			header.BitmapInfo.biPlanes = 1;
			header.BitmapInfo.biBitCount = (short)bits;
			header.BitmapInfo.biCompression = 0;
			header.BitmapInfo.biSizeImage = (colorRowSize + maskRowSize) * height;
			header.BitmapInfo.biXPelsPerMeter = 0;
			header.BitmapInfo.biYPelsPerMeter = 0;
			header.BitmapInfo.biClrUsed = 0;
			header.BitmapInfo.biClrImportant = 0;
			header.WriteBitmapInfoHeader(stream);

			ImGearRGBQuad[] palette = convInfo.ColorSpaceAttribs.Palette;
			for (int i = 0; i < colors; i++)
			{
				bool present = palette != null && i < palette.Length;
				stream.WriteByteValue(present ? palette[i].Blue : (byte)0);
				stream.WriteByteValue(present ? palette[i].Green : (byte)0);
				stream.WriteByteValue(present ? palette[i].Red : (byte)0);
				stream.WriteByteValue(0);
			}

			byte[][] masks = new byte[height][];
			for (int y = height - 1; y >= 0; y--)
			{
				ImGearArrayRef raster = convInfo.RowFetcher(dib, y, convInfo);
				byte[] row = new byte[colorRowSize];
				byte[] mask = new byte[maskRowSize];
				if (bits == 32)
				{
					byte[] content = (byte[])raster.Content;
					for (int x = 0; x < width; x++)
					{
						int at = raster.Offset + 4 * x;
						row[4 * x] = content[at + 2];
						row[4 * x + 1] = content[at + 1];
						row[4 * x + 2] = content[at];
						row[4 * x + 3] = content[at + 3];
						if (content[at + 3] == 0)
						{
							mask[x >> 3] |= (byte)(0x80 >> (x & 7));
						}
					}
				}
				else if (bits == 1)
				{
					PixelStorage.a((int[])raster.Content, row, 0, width);
				}
				else if (bits == 4)
				{
					TiffCodecs.PixelConverter.a((byte[])raster.Content, raster.Offset, row, 0, row.Length, width, false);
				}
				else
				{
					System.Array.Copy((byte[])raster.Content, raster.Offset, row, 0, width);
				}
				stream.Write(row, 0, row.Length);
				masks[y] = mask;
			}
			for (int y = height - 1; y >= 0; y--)
			{
				stream.Write(masks[y], 0, maskRowSize);
			}
		}
	}
}
