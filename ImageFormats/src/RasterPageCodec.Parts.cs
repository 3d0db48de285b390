// Written for the build from its callers (RasterPageCodec.cs): the halves of RasterPageCodec that the
// file uses and no part holds. The codec reads and writes a page of the Dr. Halo CUT layout that its
// comments describe: a header of three little-endian 16-bit fields (width, height, a reserved zero),
// then one run-length row after another, each opened by a 16-bit count of its bytes and closed by a
// zero code. Rows are coded as the core's CUT run-length encoder codes them (a code byte with the high
// bit set repeats the next byte, without it the code counts literal bytes).
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class RasterPageCodec
	{
		private partial class PageHeader
		{
			// Width, height, and the third (reserved) field, as ReadFields reads them.
			internal short mt;
			internal short b;
			internal short c;
		}

		// The CUT format's identity in the format list.
		private void RegisterFormat()
		{
			formatId = ImGearFormats.CUT;
			formatName = "CUT";
			fullFormatName = "Dr. Halo CUT";
			defaultFileExtension = "cut";
			mimeTypeName = "image/x-halo-cut";
		}

		// Writes the page's rows, each as its byte count, its run-length codes and the closing zero.
		private void a(ImGearRasterPage page, EndianStream stream, ConversionResult savingParams)
		{
			ImGearDIB dib = page.DIB;
			RleRowEncoder encoder = new RleRowEncoder(RleRowEncoder.LimitValues.CUT_RLE);
			byte[] row = new byte[dib.Width];

			for (int y = 0; y < dib.Height; y++)
			{
				ImGearArrayRef raster = savingParams.PassThrough
					? RasterConversion.FetchRaster(dib, y, savingParams)
					: RasterConversion.FetchConvertedRaster(dib, y, savingParams);
				Buffer.BlockCopy(raster.Content, raster.Offset, row, 0, dib.Width);

				using (EndianStream coded = EndianStream.CreateTempStream())
				{
					encoder.EncodeAndWriteRow(coded, row, 0, dib.Width);
					coded.WriteByteValue(0);
					byte[] bytes = new byte[coded.Length];
					coded.Seek(0, IGSeekOrigin.BEGIN);
					coded.Read(bytes, 0, bytes.Length);

					stream.WriteInt16((short)bytes.Length);
					stream.WriteBytes(bytes);
				}
			}
		}

		/// <summary>
		/// Decodes one CUT row: code bytes until the row is full or a zero code ends it. zeroSeen
		/// tells the caller whether the row's closing zero was read here.
		/// </summary>
		private class PackBufferRunRules : RowDecoder
		{
			internal static bool zeroSeen;
			private readonly int byteCount;

			public PackBufferRunRules(ushort byteCount)
			{
				this.byteCount = byteCount;
			}

			public override void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int length)
			{
				zeroSeen = false;
				int filled = 0;
				while (filled < length)
				{
					byte code = stream.ReadByte();
					if (code == 0)
					{
						zeroSeen = true;
						break;
					}
					int count = code & 0x7F;
					if ((code & 0x80) != 0)
					{
						byte value = stream.ReadByte();
						for (int i = 0; i < count && filled < length; i++)
							buffer[offset + filled++] = value;
					}
					else
					{
						for (int i = 0; i < count; i++)
						{
							byte value = stream.ReadByte();
							if (filled < length)
								buffer[offset + filled++] = value;
						}
					}
				}
			}
		}
	}
}
