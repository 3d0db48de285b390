/*
 * Reads and writes a big-endian raster image format that holds one page per file. Detection
 * compares the first four bytes with a fixed value. DecodeHeader reads eight 32-bit fields and any
 * palette into a RasterHeader, and can mirror those fields as metadata leaves. CreatePage builds
 * the page and stores a row-reading delegate in header.es that matches the value in en;
 * DecodePixels later calls that delegate, so CreatePage must run on the same header first. Each
 * row reader handles raw rows, or run-length rows when f is 2, padded to an even byte count.
 * Writing passes the header to header.d and then to one of three encoders.
 */
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class RasterFormatCodec : RasterFormatBase
	{
		public RasterFormatCodec()
		{
			this.RegisterFormat();
		}

		/// <summary>
		/// Picks the row reader and the channel layout from en. 1, 4 and 8 give one channel of that
		/// many bits. 24 and 32 both give a three-channel RGB page, so 32-bit input has to be
		/// narrowed while it is read. Any other value raises the bit-depth error.
		/// </summary>
		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			RasterHeader header = (RasterHeader)formatHeader;
			int[] array = null;
			// Indexed is only a starting value. Every accepted case replaces it.
			ImGearColorSpace imGearColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Indexed);
			switch (header.en)
			{
			case 1U:
			case 4U:
			case 8U:
				if (header.en == 1U)
				{
					header.es = new RowReadHandler(this.ReadRows1Bit);
				}
				else if (header.en == 4U)
				{
					header.es = new RowReadHandler(this.ReadRows4Bit);
				}
				else if (header.en == 8U)
				{
					header.es = new RowReadHandler(this.ReadRows8Bit);
				}
				// The single entry is the value in en itself, for example 4 for a 4-bit image.
				array = new int[]
				{
					(int)header.en
				};
				imGearColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.I);
				break;
			case 24U:
			case 32U:
				if (header.en == 24U)
				{
					header.es = new RowReadHandler(this.ReadRows24Bit);
				}
				else if (header.en == 32U)
				{
					header.es = new RowReadHandler(this.ReadRows32Bit);
				}
				// The three-element array is passed to ArrayResizer.a with 8 before the page is
				// built, for both 24 and 32.
				array = new int[3];
				ArrayResizer.a(array, 0, array.Length, 8);
				imGearColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
				break;
			default:
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Invalid bit depth for format.", 38, (int)header.en);
				break;
			}
			// b and c are the first two page constructor arguments. They are also the fields that
			// the row readers use for row length (b) and that sit next to it in the header.
			ImGearRasterPage imGearRasterPage = new ImGearRasterPage((int)header.b, (int)header.c, imGearColorSpace, array, false);
			imGearRasterPage.DIB.ImageResolution = (IImGearResolution)header.er;
			imGearRasterPage.Metadata.Child = header.Metadata;
			return imGearRasterPage;
		}

		public override bool CanBeDetected(EndianStream igStream)
		{
			bool result = false;
			if (!igStream.CheckLength(4L))
			{
				return result;
			}
			igStream.ByteOrder = IGByteOrder.BIG_ENDIAN;
			int val = igStream.ReadInt32();
			if (val == 1504078485)
			{
				result = true;
			}
			return result;
		}

		public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			RasterHeader header = new RasterHeader();
			// When ReadHeader accepts the header, the stream is left just past the palette (if
			// any), where pixel data begins.
			header.ReadHeader(stream);
			if (ReadMetaData)
			{
				header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearRAS, 38);
				// Leaf ids 0 to 7 follow the order in which ReadHeader reads the fields.
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 0, header.em, ImGearNativeDataTypes.UINT32, true));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 1, header.b, ImGearNativeDataTypes.UINT32, true));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 2, header.c, ImGearNativeDataTypes.UINT32, true));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 3, header.en, ImGearNativeDataTypes.UINT32, true));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 4, header.e, ImGearNativeDataTypes.UINT32, true));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 5, header.f, ImGearNativeDataTypes.UINT32, true));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 6, header.g, ImGearNativeDataTypes.UINT32, true));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearRAS, 7, header.h, ImGearNativeDataTypes.UINT32, true));
			}
			return header;
		}

		public override Codecs.FormatOptions GetOptions()
		{
			return null;
		}

		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			return 1;
		}

		private void EncodePixels(ImGearRasterPage page, EndianStream stream, RasterHeader header, ConversionResult savingParams, ImGearCompressions compression)
		{
			switch (header.en)
			{
			case 1U:
				this.a(page, stream, savingParams, compression);
				return;
			case 8U:
				this.b(page, stream, savingParams, compression);
				return;
			case 24U:
				this.c(page, stream, savingParams, compression);
				return;
			default:
				ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "There is no encodor for this bit depth yet.", 38, (int)header.en);
				return;
			}
		}

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			using (ConversionResult savingParams = base.GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				// A null result means the page cannot be converted for this compression. The error
				// is raised before any bytes are written.
				if (savingParams == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 10, (int)compression);
				}
				// Big-endian is set before header.d writes, so the output matches the byte order
				// that ReadHeader expects.
				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
				RasterHeader header = new RasterHeader();
				header.d(page, stream, savingParams, compression);
				this.EncodePixels(page, stream, header, savingParams, compression);
			}
		}

		private void ReadRows1Bit(EndianStream stream, ImGearRasterPage page, RasterHeader header)
		{
			RunLengthDib dib = (RunLengthDib)page.DIB;
			// Bytes per row: b bits rounded up to whole bytes, then up to an even count. For
			// example, b=20 gives 27/8=3, plus 3%2=1, which is 4 bytes.
			int num = (int)((header.b + 7U) / 8U + (header.b + 7U) / 8U % 2U);
			int[] array = PixelStorage.b(dib.Width);
			byte[] array2 = new byte[num];
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, array2, 0, num);
				}
				else
				{
					// In the raw path, the buffer is replaced by a fresh array for each row. The
					// RLE path reuses the single buffer.
					array2 = stream.ReadBytes(num);
				}
				PixelStorage.a(array2, 0, array, dib.Width);
				// Each row is unpacked into one int per pixel, then compacted and stored as that
				// row's entry in RowRuns.
				dib.RowRuns[i] = PixelStorage.CompactRow(array);
			}
		}

		private void ReadRows4Bit(EndianStream stream, ImGearRasterPage page, RasterHeader header)
		{
			ArrayDIB dib = (ArrayDIB)page.DIB;
			// Two pixels per byte, rounded up, then padded to even. For example, b=5 gives 3 bytes
			// plus 1, which is 4.
			int num = (int)((header.b + 1U) / 2U + (header.b + 1U) / 2U % 2U);
			byte[] array = new byte[num];
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, array, 0, num);
				}
				else
				{
					stream.Read(array, 0, num);
				}
				ImGearArrayRef raster = dib.GetRaster(i);
				// Only dib.Width pixels are unpacked. Any padding nibbles in the scratch buffer
				// are ignored.
				UnpackNibbles(array, 0, (byte[])raster.Content, raster.Offset, dib.Width);
			}
		}

		private void ReadRows8Bit(EndianStream stream, ImGearRasterPage page, RasterHeader header)
		{
			ArrayDIB dib = (ArrayDIB)page.DIB;
			// One byte per pixel, padded to even. For example, b=5 reads 6 bytes straight into the
			// raster row.
			int num = (int)(header.b + header.b % 2U);
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef raster = dib.GetRaster(i);
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, (byte[])raster.Content, raster.Offset, num);
				}
				else
				{
					stream.Read((byte[])raster.Content, raster.Offset, num);
				}
			}
		}

		private void ReadRows24Bit(EndianStream stream, ImGearRasterPage page, RasterHeader header)
		{
			ArrayDIB dib = (ArrayDIB)page.DIB;
			// Three bytes per pixel, padded to even. For example, b=5 gives 15+1, which is 16
			// bytes.
			int num = (int)header.b * 3 + (int)(header.b * 3U % 2U);
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef raster = dib.GetRaster(i);
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, (byte[])raster.Content, raster.Offset, num);
				}
				else
				{
					stream.Read((byte[])raster.Content, raster.Offset, num);
				}
				byte[] array = (byte[])raster.Content;
				// Swaps the first and third byte of each three-byte pixel in place, reversing
				// channel order. The middle byte stays where it is.
				for (int j = 0; j < (long)header.b; j++)
				{
					byte b = array[raster.Offset + 3 * j];
					array[raster.Offset + 3 * j] = array[raster.Offset + 3 * j + 2];
					array[raster.Offset + 3 * j + 2] = b;
				}
			}
		}

		private void ReadRows32Bit(EndianStream stream, ImGearRasterPage page, RasterHeader header)
		{
			ArrayDIB dib = (ArrayDIB)page.DIB;
			// Four bytes per pixel is always even, so no padding is added.
			int num = (int)header.b * 4;
			RleRowDecoder decoder = new RleRowDecoder();
			byte[] array = new byte[num];
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef raster = dib.GetRaster(i);
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, array, 0, num);
				}
				else
				{
					stream.Read(array, 0, num);
				}
				byte[] array2 = (byte[])raster.Content;
				// For each four-byte group, byte 0 is dropped and bytes 1 to 3 go to the
				// three-byte pixel at j/4*3. For example, j=8 writes output bytes 6, 7 and 8.
				for (int j = 0; j < num; j += 4)
				{
					array2[raster.Offset + j / 4 * 3] = array[j + 1];
					array2[raster.Offset + j / 4 * 3 + 1] = array[j + 2];
					array2[raster.Offset + j / 4 * 3 + 2] = array[j + 3];
				}
			}
		}

		public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase UniHdr)
		{
			RasterHeader header = (RasterHeader)UniHdr;
			// Calls the delegate that CreatePage stored. If CreatePage has not run on this header,
			// es has not been assigned by this code.
			header.es(stream, page, header);
		}

		private partial class RasterHeader : FormatInfoBase
		{
			public RasterHeader()
			{
				// Starts with no absolute resolution units and a 0/1 ratio on both axes.
				// CreatePage copies this onto the page.
				this.er = default(ImGearResolution);
				this.er.Units = ImGearResolutionUnits.NO_ABS;
				this.er.XNumerator = (this.er.YNumerator = 0);
				this.er.XDenominator = (this.er.YDenominator = 1);
			}

			public void ReadHeader(EndianStream stream)
			{
				// Reads eight big-endian 32-bit values in a fixed order. Each is cast to uint.
				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
				this.em = (uint)stream.ReadInt32();
				this.b = (uint)stream.ReadInt32();
				this.c = (uint)stream.ReadInt32();
				this.en = (uint)stream.ReadInt32();
				this.e = (uint)stream.ReadInt32();
				this.f = (uint)stream.ReadInt32();
				this.g = (uint)stream.ReadInt32();
				this.h = (uint)stream.ReadInt32();
				// f values 4, 5 and 65535 are rejected. Any other f passes, but only 2 selects RLE
				// in the row readers.
				if (this.f == 4U || this.f == 5U || this.f == 65535U)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid format header type.", 38, (int)this.f);
				}
				if (this.en != 1U && this.en != 4U && this.en != 8U && this.en != 24U && this.en != 32U)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Invalid bit depth for format.", 38, (int)this.en);
				}
				switch (this.g)
				{
				case 0U:
				{
					// The palette size is 1 shifted left by en. For example, en=8 gives 256
					// entries. For en=4, the entries keep their default zero values.
					this.Palette = new ImGearRGBQuad[1 << (int)this.en];
					if (this.en == 1U)
					{
						// For en=1, entry 0 is white and entry 1 is black.
						byte white = 255;
						this.Palette[0].Red = this.Palette[0].Green = (this.Palette[0].Blue = white);
						byte black = 0;
						this.Palette[1].Red = this.Palette[1].Green = (this.Palette[1].Blue = black);
					}
					else if (this.en == 8U)
					{
						// For en=8, entry i gets i in all three channels, which makes a gray ramp.
						for (int i = 0; i < 256; i++)
						{
							this.Palette[i].Red = (this.Palette[i].Green = (this.Palette[i].Blue = (byte)i));
						}
					}
					return;
				}
				case 1U:
				{
					// h/3 entries are read per channel. For example, h=768 gives 256 entries.
					// Reading stops at the palette length when h is larger.
					int num3 = (int)this.h / 3;
					this.Palette = new ImGearRGBQuad[1 << (int)this.en];
					for (int j = 0; j < this.Palette.Length && j < num3; j++)
					{
						// This case stores channels one after another: all reds, then all greens,
						// then all blues.
						this.Palette[j].Red = stream.ReadByte();
					}
					for (int k = 0; k < this.Palette.Length && k < num3; k++)
					{
						this.Palette[k].Green = stream.ReadByte();
					}
					for (int m = 0; m < this.Palette.Length && m < num3; m++)
					{
						this.Palette[m].Blue = stream.ReadByte();
					}
					return;
				}
				case 2U:
					// Case 2 breaks out to the code below the switch. Any other g returns with no
					// palette.
					break;
				default:
					return;
				}
				int num4 = (int)this.h / 3;
				this.Palette = new ImGearRGBQuad[1 << (int)this.en];
				// This case stores the palette interleaved, as a red, green, blue triple for each
				// entry.
				for (int n = 0; n < this.Palette.Length && n < num4; n++)
				{
					this.Palette[n].Red = stream.ReadByte();
					this.Palette[n].Green = stream.ReadByte();
					this.Palette[n].Blue = stream.ReadByte();
				}
			}

			public override ImGearCompressions CommonCompression
			{
				get
				{
					// Gives RLE only when f is 2, the same test the row readers use to choose
					// run-length decoding.
					if (this.f == 2U)
					{
						return ImGearCompressions.RLE;
					}
					return ImGearCompressions.NONE;
				}
			}
		}

		private class RasterOptions : Codecs.FormatOptions
		{
			public RasterOptions()
			{
			}
		}
	}
}
