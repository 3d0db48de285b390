using System;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats.TIF;

namespace App.Core
{
	internal partial class TiffCodec
	{
		/// <summary>
		/// The row buffer the tile encoders fill: 16-bit samples as shorts, others as packed bytes,
		/// one channel when planar.
		/// </summary>
		internal static Array a(ConversionResult convInfo, ImGearDIB dib, int tileWidth, int bitsPerSample, int samplesPerPixel, bool planar)
		{
			int width = tileWidth > 0 ? tileWidth : dib.Width;
			int samples = planar ? 1 : samplesPerPixel;
			if (bitsPerSample > 8)
			{
				return new short[width * samples];
			}
			return new byte[(width * samples * bitsPerSample + 7) / 8];
		}

		internal static void a(TiffHeader header, ImGearDIB dib, Array buffer, int row, IGByteOrder byteOrder, int xStart, int xCount)
		{
			ConvertRowForWrite(header, dib, buffer, row, byteOrder, xStart, xCount, -1);
		}

		internal static void a(TiffHeader header, ImGearDIB dib, Array buffer, int row, IGByteOrder byteOrder, int xStart, int xCount, int plane)
		{
			ConvertRowForWrite(header, dib, buffer, row, byteOrder, xStart, xCount, plane);
		}

		internal static void ConvertRowForWrite(TiffHeader header, ImGearDIB dib, Array buffer, int row, IGByteOrder byteOrder, int xStart, int xCount)
		{
			ConvertRowForWrite(header, dib, buffer, row, byteOrder, xStart, xCount, -1);
		}

		/// <summary>
		/// Takes pixels xStart to xStart + xCount of a row, in the layout the page is saved with,
		/// into the buffer as the file holds them: one channel (plane) when planar, 16-bit samples
		/// in the stream's byte order, and samples inverted for WhiteIsZero as the reader inverts
		/// them back.
		/// </summary>
		internal static void ConvertRowForWrite(TiffHeader header, ImGearDIB dib, Array buffer, int row, IGByteOrder byteOrder, int xStart, int xCount, int plane)
		{
			ConversionResult convInfo = header.ConvInfo;
			ImGearArrayRef raster = convInfo.RowFetcher(dib, row, convInfo);
			int bits = header.BitsPerSample[0];
			int channels = header.SamplesPerPixel;
			if (bits == 1)
			{
				int[] runs = (int[])raster.Content;
				byte[] packed = new byte[(dib.Width + 7) / 8 + 1];
				PixelStorage.a(runs, packed, 0, dib.Width);
				byte[] target = (byte[])buffer;
				Array.Clear(target, 0, target.Length);
				for (int x = 0; x < xCount && xStart + x < dib.Width; x++)
				{
					int source = xStart + x;
					if ((packed[source >> 3] & (0x80 >> (source & 7))) != 0)
					{
						target[x >> 3] |= (byte)(0x80 >> (x & 7));
					}
				}
				if (header.InvertPixelsOnWrite)
				{
					for (int i = 0; i < target.Length; i++)
					{
						target[i] ^= 255;
					}
				}
				return;
			}
			if (bits <= 8)
			{
				byte[] content = (byte[])raster.Content;
				byte[] target = (byte[])buffer;
				int length;
				if (plane >= 0 && bits == 8)
				{
					length = Math.Min(xCount, dib.Width - xStart);
					for (int x = 0; x < length; x++)
					{
						target[x] = content[raster.Offset + (xStart + x) * channels + plane];
					}
				}
				else if (bits == 8)
				{
					length = Math.Min(target.Length, Math.Min(xCount, dib.Width - xStart) * channels);
					Array.Copy(content, raster.Offset + xStart * channels, target, 0, length);
				}
				else
				{
					// 2- and 4-bit samples: the page holds one sample a byte, the file packs them.
					int sampleCount = Math.Min(xCount, dib.Width - xStart) * (plane >= 0 ? 1 : channels);
					int first = raster.Offset + xStart * (plane >= 0 ? 1 : channels);
					length = Math.Min(target.Length, (sampleCount * bits + 7) / 8);
					Array.Clear(target, 0, target.Length);
					int perByte = 8 / bits;
					for (int i = 0; i < sampleCount; i++)
					{
						int value = content[first + i] & ((1 << bits) - 1);
						target[i / perByte] |= (byte)(value << (8 - bits * (1 + i % perByte)));
					}
				}
				if (header.PhotoInterp == ImGearPhotoInterpretations.WHITEZERO)
				{
					for (int i = 0; i < length; i++)
					{
						target[i] ^= 255;
					}
				}
				return;
			}
			short[] words = (short[])raster.Content;
			int count = Math.Min(xCount, dib.Width - xStart) * (plane >= 0 ? 1 : channels);
			short[] row16 = new short[count];
			if (plane >= 0)
			{
				for (int x = 0; x < count; x++)
				{
					row16[x] = words[raster.Offset + (xStart + x) * channels + plane];
				}
			}
			else
			{
				Array.Copy(words, raster.Offset + xStart * channels, row16, 0, count);
			}
			if (buffer is short[])
			{
				Array.Copy(row16, 0, buffer, 0, count);
			}
			else
			{
				byte[] target = (byte[])buffer;
				for (int i = 0; i < count && 2 * i + 1 < target.Length; i++)
				{
					ByteConverter.WriteInt16(row16[i], target, 2 * i, byteOrder);
				}
			}
		}
	
		/// <summary>
		/// TIFF CIELab holds a* and b* as signed samples; the page holds them offset by half the
		/// range, so the sign bit of the two channels is flipped (8-bit samples).
		/// </summary>
		internal static void ConvertSignedLab(int samplesPerPixel, int[] channelDepths, int width, byte[] data, int offset)
		{
			if (samplesPerPixel < 3 || channelDepths[0] != 8)
			{
				return;
			}
			for (int x = 0; x < width; x++)
			{
				int at = offset + x * samplesPerPixel;
				if (at + 2 >= data.Length)
				{
					break;
				}
				data[at + 1] ^= 0x80;
				data[at + 2] ^= 0x80;
			}
		}

		/// <summary>
		/// The same for 16-bit samples: the sign bit of a* and b* is flipped.
		/// </summary>
		internal static void ConvertSignedLab(int samplesPerPixel, int[] channelDepths, int width, short[] data, int offset)
		{
			if (samplesPerPixel < 3)
			{
				return;
			}
			for (int x = 0; x < width; x++)
			{
				int at = offset + x * samplesPerPixel;
				if (at + 2 >= data.Length)
				{
					break;
				}
				data[at + 1] ^= unchecked((short)0x8000);
				data[at + 2] ^= unchecked((short)0x8000);
			}
		}

		/// <summary>
		/// Unpacks count 12-bit samples (two in three bytes, first sample first) into shorts.
		/// </summary>
		internal static void UnpackTwelveBit(byte[] data, int offset, short[] target, int targetOffset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				int at = offset + (i >> 1) * 3;
				int value;
				if ((i & 1) == 0)
				{
					value = (data[at] << 4) | (data[at + 1] >> 4);
				}
				else
				{
					value = ((data[at + 1] & 0x0F) << 8) | data[at + 2];
				}
				target[targetOffset + i] = (short)value;
			}
		}
	}
}
