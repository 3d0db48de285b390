/*
 * Reads and writes a run-length-encoded raster format through PcxCodec, alongside PsdCodec2, which
 * only changes detection and adds a trailing argument of 2 when saving. Reading runs through
 * CanBeDetected, then DecodeHeader (header, optional metadata tree, palette, validation), then
 * CreatePage, then DecodePixels. DecodePixels picks a row reader from bits-per-pixel times planes,
 * and each reader pulls rows through DecodeBlock. DecodeBlock carries a run that spills past one
 * row into the next through a shared RLE_INFO. Writing goes through PrepareSavingParams, then
 * WritePage, which emits header, pixels and, for 256-entry palettes, a trailing palette block.
 */
using System;
using System.Collections;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;
using Codecs;

namespace ImageFormats
{
	internal class PsdCodec2:PsdCodec
	{
		/// <summary>
		/// Returns true only when the first four bytes are '8', 'B', 'P', 'S' and the byte at index
		/// 5 equals 2. The byte at index 4 is not compared.
		/// </summary>
		public override bool CanBeDetected(EndianStream stream)
		{
			bool retVal = false;

			if (stream.CheckLength(4))
			{
				byte[] buff = stream.ReadBytes(6);

				if (buff[0] == '8' && buff[1] == 'B' && buff[2] == 'P' && buff[3] == 'S' && buff[5] == 2)
					retVal = true;
			}
			
			return retVal;
		}
		
		public override void WritePage(ImGearRasterPage Page, EndianStream igStream, int PageNum, 
			ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			// The only difference from the base write path here is the final argument 2 passed to
			// SavePage.
			SavePage(Page, igStream, PageNum, Compression, SaveMode, saveOptions, frmtOptions, 2);
		}
	}

	internal partial class PcxCodec:RasterFormatBase
	{
		#region PCX Headers
	
		/// <summary>
		/// Carries no fields. ApplyMetadata returns it empty or after walking the tree.
		/// </summary>
		private class PcxMetadataHolder
		{
		}
	
		private partial class PcxHeader: FormatInfoBase
		{		
			public override ImGearCompressions CommonCompression
			{
				get
				{
					// Encoding 0 maps to NONE. Every other value, not just 1, is reported as RLE.
					if (_Header.Encoding == 0)
						return ImGearCompressions.NONE;
					else
						return ImGearCompressions.RLE;
				}
			}
		}
		
		public class PcxSaveOptions: Codecs.FormatOptions {}
		
		#endregion

		#region Metadata tags

		/// <summary>
		/// Tag of the metadata tree root built by UpdateMetaData. Tags 400 to 417 label its leaves,
		/// in the order the header fields are read.
		/// </summary>
		private const int PCX_HEADER = 12;
		private const int PCX_MANUFACTURER = 400;
		private const int PCX_VERSION = 401;
		private const int PCX_ENCODING = 402;
		private const int PCX_BITSPERPIXEL = 403;
		private const int PCX_XLEFT = 404;
		private const int PCX_YTOP = 405;
		private const int PCX_XRIGHT = 406;
		private const int PCX_YBOTTOM = 407;
		private const int PCX_HORZRES = 408;
		private const int PCX_VERTRES = 409;
		private const int PCX_PALETTE = 410;
		private const int PCX_RESERVED1 = 411;
		private const int PCX_NUMBITPLANES = 412;
		private const int PCX_BYTESPERLINE = 413;
		private const int PCX_PALETTEINFO = 414;
		private const int PCX_HORZSCREENSIZE = 415;
		private const int PCX_VERTSCREENSIZE = 416;
		private const int PCX_RESERVED2 = 417;

		#endregion
		
		public PcxCodec()
		{
			RegisterFormat();
		}

		public override Codecs.FormatOptions GetOptions()
		{
			return new PcxSaveOptions();
		}

		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			// Reports one page whatever the stream content or options.
			return 1;
		}
		
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, 
			ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			// The page is prepared only against these targets: 1-, 4- and 8-bit grayscale and
			// 8-bit-per-channel RGB. These match the bit depths 1, 4, 8 and 24 that DecodePixels
			// can read back.
			ArrayList pairsArray = new ArrayList();

			pairsArray.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 1, 0, null)); 
			pairsArray.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 4, 0, null));
			pairsArray.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, null));
			pairsArray.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));

			return RasterConversion.PrepareForSave(page, pairsArray, saveOptions, allocateBuffers);		
		}

		#region Metadata decoding
	
		/// <summary>
		/// Looks for a PCX tree tagged PCX_HEADER as the page's root child and walks its children,
		/// stopping at the first leaf of another format. The holder it returns has no fields.
		/// </summary>
		private PcxMetadataHolder ApplyMetadata(ImGearRasterPage page)
		{
			PcxMetadataHolder retVal = new PcxMetadataHolder();
			// A null Metadata gives a null root, so the as-cast yields null and an empty holder is
			// returned.
			ImGearMetadataNode root = page.Metadata != null ? page.Metadata.Child : null;
			ImGearMetadataTree info_root = root as ImGearMetadataTree;

			if (info_root != null && info_root.Format == ImGearMetadataFormats.ImGearPCX && info_root.Tag == PCX_HEADER)
			{
				foreach (ImGearMetadataNode node in info_root.Children)
				{
					ImGearMetadataLeaf entry = node as ImGearMetadataLeaf;

					if (entry != null && entry.Format != ImGearMetadataFormats.ImGearPCX)
						break;
				}
			}
			
			return retVal;
		}
		#endregion

		#region WRITING

		/// <summary>
		/// Adds the per-channel bit counts, e.g. {8, 8, 8} gives 24. An empty array gives 0.
		/// </summary>
		private int SumOfBits(int[] bitsPerChannel)
		{
			int sum = 0;
			for (int i = 0; i < bitsPerChannel.Length; i++)
				sum += bitsPerChannel[i];
			return sum;
		}

		/// <summary>
		/// Run-length encodes data[offset, offset + length) as count/value pairs, where the count
		/// sits in the low six bits of a byte with the top two bits set. Five 0x41 bytes become
		/// 0xC5 0x41. A lone byte below 0xC0 is written raw, and a length of 0 writes nothing. Runs
		/// never cross the block end, because each call starts fresh.
		/// </summary>
		private void EncodeBlock(EndianStream igStream, byte[] data, int offset, int length)
		{
			int start, end;
			byte[] pair = new byte[2];

			for (start = 0; start < length; start = end)
			{
				end = start + 1;
				// Runs stop at 63 because the count must fit in six bits: 63 | 0xC0 = 0xFF.
				while (end < length && data[offset + end] == data[offset + start] && end - start < 63)
					end++;

				if (end - start > 1)
				{
					pair[0] = (byte)((end - start) | 0xC0);
					pair[1] = data[offset + start];
					igStream.WriteBytes(pair);
				}
				else if ((data[offset + start] & 0xC0) != 0)
				{
					pair[0] = 0xC1;
					pair[1] = data[offset + start];
					igStream.WriteBytes(pair);
				}
				else
					igStream.WriteByteValue(data[offset + start]);
			}
		}

		public override void WritePage(ImGearRasterPage Page, EndianStream Stream, int PageNum, ImGearCompressions Compression, 
			ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			PcxSaveOptions options = (PcxSaveOptions)frmtOptions;

			using (ConversionResult savingParams = base.GetSavingParams(Page, options, Compression, saveOptions))
			{
				// A null result means the page could not be matched to any allowed pixel format.
				if (savingParams == null)
					ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "The image is incompatible with the output format and/or compression.", 12, (int)Compression);

				// Passed by ref, so whatever WriteHeader leaves in it decides whether the trailing
				// palette block is written.
				ImGearRGBQuad[] palette = savingParams.ColorSpaceAttribs.Palette;
				WriteHeader(Page, Stream, options, savingParams, ref palette);
				WritePixels(Page, Stream, options, savingParams);

				// The 256-entry palette follows the pixels as marker byte 12 plus 768 RGB bytes.
				// These are the last 768 bytes that ReadPalette seeks back to on reading.
				if (palette != null && palette.Length == 256)
				{
					Stream.WriteByteValue(12);
					for (int i = 0; i < 256; i++)
					{
						Stream.WriteByteValue(palette[i].Red);
						Stream.WriteByteValue(palette[i].Green);
						Stream.WriteByteValue(palette[i].Blue);
					}
				}
			}
		}

		#endregion

		#region HEADER PARSING

		/// <summary>
		/// Builds the palette from total bpp. For 1, two entries come from the header palette. For
		/// 2 to 7, sixteen entries come from the 48-byte header palette, or from the fixed table
		/// when the version byte is 3. For 8 to 23 with version 5, the palette is read from the end
		/// of the stream. Other cases return null. The stream position is restored after the tail
		/// read.
		/// </summary>
		private ImGearRGBQuad[] ReadPalette(PcxHeader info, EndianStream igStream)
		{
			byte[] egaPalette = new byte[] {
				0, 0, 0,     0, 0, 128,     0, 128, 0,     0, 128, 128,
				128, 0, 0,   128, 0, 128,   128, 128, 0,   128, 128, 128,
				192, 192, 192, 0, 0, 255,   0, 255, 0,     0, 255, 255,
				255, 0, 0,   255, 0, 255,   255, 255, 0,   255, 255, 255 };
			ImGearRGBQuad[] retVal = null;
			// Bits times planes, e.g. 1 bit × 4 planes = 4 takes the 16-entry branch. 8 × 3 = 24
			// passes every branch and yields null.
			int bpp = info._Header.BitsPerPixel * info._Header.NumBitPlanes;

			if (bpp == 1)
			{
				retVal = new ImGearRGBQuad[2];
				retVal[0].Red = info._Header.Palette[0];
				retVal[0].Green = info._Header.Palette[1];
				retVal[0].Blue = info._Header.Palette[2];
				retVal[1].Red = info._Header.Palette[3];
				retVal[1].Green = info._Header.Palette[4];
				retVal[1].Blue = info._Header.Palette[5];

				// Unless entry 0 is exactly white and entry 1 exactly black, the header colours
				// are discarded and replaced by black for 0 and white for 1.
				if (retVal[0].Red != 255 || retVal[0].Blue != 255 || retVal[0].Green != 255 || 
					retVal[1].Red != 0 || retVal[1].Blue != 0 || retVal[1].Green != 0)
				{
					retVal[0].Red = retVal[0].Green = retVal[0].Blue = 0;
					retVal[1].Red = retVal[1].Green = retVal[1].Blue = 255;
				}
			}
			else if (bpp < 8)
			{
				retVal = new ImGearRGBQuad[16];
				if (info._Header.Version_info != 3)
				{
					for (int i = 0; i < 16; i++)
					{
						retVal[i].Red = info._Header.Palette[3 * i];
						retVal[i].Green = info._Header.Palette[3 * i + 1];
						retVal[i].Blue = info._Header.Palette[3 * i + 2];
					}
				}
				else
				{
					for (int i = 0; i < 16; i++)
					{
						retVal[i].Red = egaPalette[3 * i];
						retVal[i].Green = egaPalette[3 * i + 1];
						retVal[i].Blue = egaPalette[3 * i + 2];
					}
				}
			}
			else if (info._Header.Version_info == 5 && bpp < 24)
			{
				retVal = new ImGearRGBQuad[256];
				long oldPst = igStream.Position;
				igStream.Seek(-768, IGSeekOrigin.END);

				// A tail palette ending before byte 128, the end of the header, means the file is
				// too short. For an 800-byte stream the seek lands at 32, so a grayscale ramp is
				// used instead.
				if (igStream.Position < 128)
				{
					for (int i = 0; i < 256; i++)
						retVal[i].Red = retVal[i].Green = retVal[i].Blue = (byte)i;
				}
				else
				{
					for (int i = 0; i < 256; i++)
					{
						retVal[i].Red = igStream.ReadByte();
						retVal[i].Green = igStream.ReadByte();
						retVal[i].Blue = igStream.ReadByte();
					}
				}

				igStream.Seek(oldPst, IGSeekOrigin.BEGIN);
			}

			return retVal;
		}

		/// <summary>
		/// Replaces info.Metadata with a new tree holding one leaf per header field, in read order.
		/// </summary>
		private void UpdateMetaData(PcxHeader info)
		{
			//----------------------------------
			// info-> page.Metadata
			//----------------------------------
			info.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearPCX, PCX_HEADER);
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_MANUFACTURER, info._Header.Manufacturer, ImGearNativeDataTypes.UINT8, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_VERSION, info._Header.Version_info, ImGearNativeDataTypes.UINT8, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_ENCODING, info._Header.Encoding, ImGearNativeDataTypes.UINT8, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_BITSPERPIXEL, info._Header.BitsPerPixel, ImGearNativeDataTypes.UINT8, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_XLEFT, info._Header.XLeft, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_YTOP, info._Header.YTop, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_XRIGHT, info._Header.XRight, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_YBOTTOM, info._Header.YBottom, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_HORZRES, info._Header.HorzRes, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_VERTRES, info._Header.VertRes, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_PALETTE, info._Header.Palette, ImGearNativeDataTypes.UINT8, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_RESERVED1, info._Header.Reserved1, ImGearNativeDataTypes.UINT8, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_NUMBITPLANES, info._Header.NumBitPlanes, ImGearNativeDataTypes.UINT8, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_BYTESPERLINE, info._Header.bytesPerLine, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_PALETTEINFO, info._Header.PaletteInfo, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_PALETTEINFO, info._Header.PaletteInfo, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_HORZSCREENSIZE, info._Header.HorzScreenSize, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_VERTSCREENSIZE, info._Header.VertScreenSize, ImGearNativeDataTypes.INT16, true));
			info.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearPCX, PCX_RESERVED2, info._Header.Reserved2, ImGearNativeDataTypes.INT16, true));
		}
		
		public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			PcxHeader retVal = new PcxHeader();
			// The value returned by seeking to the end becomes m_streamSize, the hard stop
			// DecodeBlock checks. The stream is then returned to where it was.
			long oldPst = igStream.Position;
			retVal.m_streamSize = igStream.Seek(0, IGSeekOrigin.END);
			igStream.Seek(oldPst, IGSeekOrigin.BEGIN);

			// The fields form a 128-byte header: four bytes, six 16-bit values, 48 palette bytes,
			// two bytes, four 16-bit values and 54 reserved bytes.
			retVal._Header.Manufacturer = igStream.ReadByte();
			retVal._Header.Version_info = igStream.ReadByte();
			retVal._Header.Encoding = igStream.ReadByte();
			retVal._Header.BitsPerPixel = igStream.ReadByte();
			// 16-bit values are read in the stream's current byte order. CanBeDetected sets this
			// to little-endian.
			retVal._Header.XLeft = (ushort)igStream.ReadInt16();
			retVal._Header.YTop = (ushort)igStream.ReadInt16();
			retVal._Header.XRight = (ushort)igStream.ReadInt16();
			retVal._Header.YBottom = (ushort)igStream.ReadInt16();
			retVal._Header.HorzRes = (ushort)igStream.ReadInt16();
			retVal._Header.VertRes = (ushort)igStream.ReadInt16();
			byte[] pal = new byte[48];
			pal = igStream.ReadBytes(48);
			retVal._Header.Palette = pal;
			retVal._Header.Reserved1 = igStream.ReadByte();
			retVal._Header.NumBitPlanes = igStream.ReadByte();
			retVal._Header.bytesPerLine = (ushort)igStream.ReadInt16();
			retVal._Header.PaletteInfo = (ushort)igStream.ReadInt16();
			retVal._Header.HorzScreenSize = (ushort)igStream.ReadInt16();
			retVal._Header.VertScreenSize = (ushort)igStream.ReadInt16();
			byte[] res2 = new byte[54];
			res2 = igStream.ReadBytes(54);
			retVal._Header.Reserved2 = res2;

			if (ReadMetaData)
			{
				UpdateMetaData(retVal);
			}
			
			// Called while the stream sits just past the header. ReadPalette puts the position
			// back, so pixel decoding starts at byte 128.
			retVal.Palette = ReadPalette(retVal, igStream);

			// Rejects zero bpp or a non-positive width or height. XLeft 10 with XRight 5 gives a
			// width of -4.
			if ((retVal._Header.BitsPerPixel * retVal._Header.NumBitPlanes) == 0 || ((retVal._Header.XRight - retVal._Header.XLeft + 1) <= 0) || ((retVal._Header.YBottom - retVal._Header.YTop + 1) <= 0))
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT);

			// Each plane line must hold width × BitsPerPixel bits. A width of 641 at 1 bit needs
			// 81 bytes, so bytesPerLine 80 (640 bits) is rejected. The long casts keep the product
			// from overflowing.
			if ((long)retVal._Header.bytesPerLine * 8 < (long)(retVal._Header.XRight - retVal._Header.XLeft + 1) * retVal._Header.BitsPerPixel)
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT);

			return retVal;
		}
		#endregion
		
		/// <summary>
		/// Fills data[0, blockSize) from the RLE stream. A byte above 0xC0 carries a count in its
		/// low six bits followed by a value byte, and any other byte, including 0xC0, is a literal.
		/// On reaching streamSize it stops early, leaving the rest of data as it was.
		/// </summary>
		private void DecodeBlock(EndianStream igStream, byte[] data, int blockSize, ref RLE_INFO rlePacket, long streamSize)
		{
			byte Byte;
			byte ValueB;

			int i = 0;

			// A run left over from the previous call is consumed first, up to blockSize. Any
			// remainder stays in rlePacket for the next row.
			if (rlePacket.Count > 0)
				if (rlePacket.Count > blockSize)
				{
					i = blockSize;
					ArrayResizer.a(data, 0, i, rlePacket.Value);
					rlePacket.Count -= blockSize;
				}
				else
				{
					i = rlePacket.Count;
					ArrayResizer.a(data, 0, i, rlePacket.Value);
					rlePacket.Count = 0;
				}

			while (i < blockSize)
			{
				if (streamSize <= igStream.Position)
					break;

				Byte = igStream.ReadByte();
				if (Byte > 0xC0)
				{
					Byte &= 0x3F;

					if (streamSize <= igStream.Position)
						break;

					ValueB = igStream.ReadByte();

					// A run that overflows the block is cut and its remainder saved. With
					// blockSize 10, i = 8 and marker 0xC5, two bytes are written here and Count
					// becomes 3.
					if (i + Byte > blockSize)
					{
						rlePacket.Value = ValueB;
						rlePacket.Count = i + Byte - blockSize;
						Byte = (byte)(blockSize - i);
					}

					ArrayResizer.a(data, i, Byte, ValueB);
					i += Byte;
				}
				else
				{
					data[i] = Byte;
					i++;
				}
			}
		}
	
		#region READ RGB
	
		/// <summary>
		/// Each scanline holds three plane lines of bytesPerLine bytes each (R, then G, then B),
		/// which are interleaved into RGB triplets. rlePacket persists across rows, so runs
		/// spanning rows continue.
		/// </summary>
		private void ReadRGB(ImGearRasterPage page, EndianStream igStream, PcxHeader UniHdr)
		{
			ArrayDIB dib = (ArrayDIB)page.DIB;
			byte[] rgb = null;

			RLE_INFO rlePacket;
			rlePacket.Value = 0;
			rlePacket.Count = 0;

			int overallLength = UniHdr._Header.bytesPerLine*3;
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef raster = dib.GetRaster(i);
				if (UniHdr._Header.Encoding == 1)
				{
					rgb = new byte[overallLength];
					DecodeBlock(igStream, rgb, rgb.Length, ref rlePacket, UniHdr.m_streamSize);

				}
				else
				{
					// Uncompressed data is read directly, three plane lines at a time.
					rgb = igStream.ReadBytes(overallLength);
				}

				int index = 0;
				// G and B index into the second and third plane lines. With bytesPerLine 642,
				// pixel 0 takes bytes 0, 642 and 1284.
				int G = UniHdr._Header.bytesPerLine;
				int B = 2 * G;
				int length = dib.Width * 3;

				for (int j = 0; j < length; )
				{
					((byte[])raster.Content)[raster.Offset + j++] = rgb[index++];
					((byte[])raster.Content)[raster.Offset + j++] = rgb[G++];
					((byte[])raster.Content)[raster.Offset + j++] = rgb[B++];
				}
			}
		}
	
		#endregion

		#region READ GRAYSCALE

		/// <summary>
		/// One byte per pixel. Only the first Width bytes of each decoded line are copied, so
		/// padding up to bytesPerLine is dropped.
		/// </summary>
		private void ReadGray(ImGearRasterPage page, EndianStream igStream, PcxHeader UniHdr)
		{
			ArrayDIB dib = (ArrayDIB)page.DIB;
			byte[] raster = new byte[UniHdr._Header.bytesPerLine];
			RLE_INFO rlePacket;
			rlePacket.Value = 0;
			rlePacket.Count = 0;

			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef iRaster = dib.GetRaster(i);
				DecodeBlock(igStream, raster, raster.Length, ref rlePacket, UniHdr.m_streamSize);

				for (int j = 0; j < dib.Width; j++)
					((byte[])iRaster.Content)[iRaster.Offset + j] = raster[j]; 
			}
		}

		#endregion

		#region READ 16


		/// <summary>
		/// Takes bit var of n (0 is the most significant) and moves it to bit 7 - shift. With n =
		/// 0x40, var = 1 and shift = 7 the result is 1.
		/// </summary>
		private byte ReadHelper(byte n, int var, int shift)
		{
			byte[] f = { 0x80, 0x40, 0x20, 0x10, 0x8, 0x4, 0x2, 0x1 };
			byte rV = (byte)(((n & f[var]) >> (7 - var)) << (7 - shift)); 
			return rV;
		}
		
		/// <summary>
		/// Builds a 4-bit value from bit shift4 of four plane bytes, with plane 0 in bit 0 up to
		/// plane 3 in bit 3. If the bit is set in planes 0 and 2 only, the result is 5.
		/// </summary>
		private byte ReadHelper(byte[] n, int shift4)
		{
			byte rV = (byte)(this.ReadHelper(n[0], shift4, 7) | this.ReadHelper(n[1], shift4, 6) |
				this.ReadHelper(n[2], shift4, 5) | this.ReadHelper(n[3], shift4, 4)); 
				return rV;
		}


		/// <summary>
		/// Produces one 4-bit value per pixel. It handles either four 1-bit planes or one packed
		/// plane of nibbles.
		/// </summary>
		private void Read16(ImGearRasterPage page, EndianStream igStream, PcxHeader UniHdr)
		{
			ArrayDIB dib = (ArrayDIB)page.DIB;
			int width = UniHdr._Header.bytesPerLine * UniHdr._Header.NumBitPlanes;
			
			byte[] raster = new byte[width];
			RLE_INFO rlePacket;
			rlePacket.Value = 0;
			rlePacket.Count = 0;

			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef iRaster = dib.GetRaster(i);
				DecodeBlock(igStream, raster, raster.Length, ref rlePacket, UniHdr.m_streamSize);

				byte[] content = ((byte[]) iRaster.Content);

				int index = iRaster.Offset;
				int end = iRaster.Offset + dib.Width;
				// Only BitsPerPixel 1 takes the planar path. Any other combination giving 4, e.g.
				// 2 bits × 2 planes, is read as packed nibbles.
				if (UniHdr._Header.BitsPerPixel == 1)
				{	
					byte[] n4 = new byte[4];
		
					// Loads the first byte of each plane line. Together these four bytes describe
					// eight pixels.
					for (int j = 0; j < 4; j++)
						n4[j] = raster[j*UniHdr._Header.bytesPerLine];
	
					int shift = 0;
					int pointer = 1;
		
					for (int j = 0; j < dib.Width; j += 2)
					{
						content[index++] = ReadHelper(n4, shift);
						if (index < end)
							content[index++] = ReadHelper(n4, shift+1);
			
						// After four iterations (shift 0, 2, 4, 6) all eight pixels are emitted,
						// so the next column byte of each plane is loaded. Loading stops if it
						// would pass the decoded line.
						if (shift == 6)
						{
							shift = 0;
							for (int z = 0; z < 4; z++)
							{
								if (z * UniHdr._Header.bytesPerLine + pointer >= raster.Length)
									break;
								n4[z] = raster[z * UniHdr._Header.bytesPerLine + pointer];
							}
								
							pointer++;
						}
						else
							shift += 2;
					}
				}
				else
				{
					byte tt;
					for (int j = 0; j < raster.Length && index < end; j++)
					{
						tt = raster[j];
						// High nibble first, then low. The index < end check handles odd widths.
						content[index++] = (byte)((tt & 0xF0) >> 4);
						if (index < end)
							content[index++] = (byte)(tt & 0x0F);
					}
				}
			}
		}

		#endregion

		#region READ BI

		/// <summary>
		/// Bytes per row padded to a 32-bit boundary. Width 33 at 1 bit gives (33 + 31) &amp; ~31 =
		/// 64 bits, i.e. 8 bytes.
		/// </summary>
		static int CALC_ROW_WIDTH(int width, int bitsPerPixel)
		{
			return (((width * bitsPerPixel + 31) & ~31) >> 3);
	
		}


		private void ReadBi(ImGearRasterPage page, EndianStream igStream, PcxHeader UniHdr)
		{
			RunLengthDib dib = (RunLengthDib)page.DIB;
			// The larger of the two keeps the buffer no shorter than either the decoded line or
			// the padded 1-bit row. DecodeBlock still fills only bytesPerLine bytes.
			int length = Math.Max(CALC_ROW_WIDTH(dib.Width, 1), UniHdr._Header.bytesPerLine);
			byte[] raster = new byte[length];
			RLE_INFO rlePacket;
			rlePacket.Value = 0;
			rlePacket.Count = 0;
			int[] bl = PixelStorage.CreateRowBuffer(dib.Width);

			for (int i = 0; i < dib.Height; i++)
			{
				DecodeBlock(igStream, raster, UniHdr._Header.bytesPerLine, ref rlePacket, UniHdr.m_streamSize);

				PixelStorage.a(raster, 0, bl, dib.Width);
				// Each row is stored as the result of CompactRow in RowRuns.
				dib.RowRuns[i] = PixelStorage.CompactRow(bl);
			}
		}

		#endregion

		public override void DecodePixels(ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
		{
			// !! Only specified types of PCX are actually handled there !!
			PcxHeader info = (PcxHeader)UniHdr;
			
			// Any other product, e.g. 2, returns without decoding pixels.
			switch (info._Header.BitsPerPixel * info._Header.NumBitPlanes)
			{
				case 1: ReadBi(igPage, igStream, info); return;
				case 4: Read16(igPage, igStream, info); return;
				case 8: ReadGray(igPage, igStream, info); return; 
				case 24: ReadRGB(igPage, igStream, info); return; 
			}
		}
		
		public override bool CanBeDetected(EndianStream igStream)
		{
			// Needs three bytes: the marker 0x0A, a version below 6 and an encoding of 0 or 1. For
			// example 0A 05 01 passes.
			if (!igStream.CheckLength(3))
			{
				return false;
			}

			igStream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			byte buff1 = igStream.ReadByte();
			byte buff2 = igStream.ReadByte();
			byte buff3 = igStream.ReadByte();
			// Rewinds to 0 so header decoding starts from the first byte.
			igStream.Seek(0, IGSeekOrigin.BEGIN);

			if (buff1 == 0x0A && buff2 < 6 && (buff3 == 1 || buff3 == 0))
			{
				return true;
			}

			return false;
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			PcxHeader ras_info = (PcxHeader)formatHeader;
			ImGearRasterPage retVal = null;
			int[] bpc;
			ImGearResolution res = new ImGearResolution();
			res.Units = ImGearResolutionUnits.CENTIMETERS;
			res.XDenominator = res.YDenominator = 1;

			// The header resolution is used unless both values are zero, in which case the
			// screen-size fields take its place. Either way it is stored as centimetres over a
			// denominator of 1.
			if (ras_info._Header.HorzRes == 0 && ras_info._Header.VertRes == 0)
			{
				res.XNumerator = ras_info._Header.HorzScreenSize;
				res.YNumerator = ras_info._Header.VertScreenSize;
			}
			else
			{
				res.XNumerator = ras_info._Header.HorzRes;
				res.YNumerator = ras_info._Header.VertRes;
			}
			
			int bpp = (ras_info._Header.BitsPerPixel * ras_info._Header.NumBitPlanes);
			switch (bpp)
			{
				case 1:
					bpc = new int[1]{1};
					// Width and height are inclusive bounds: XLeft 0 with XRight 639 gives 640
					// pixels.
					retVal = new ImGearRasterPage(ras_info._Header.XRight - ras_info._Header.XLeft + 1, ras_info._Header.YBottom - ras_info._Header.YTop + 1, 
						new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), bpc, false);
				
					break;
				case 4:
					bpc = new int[1]{4};
					retVal = new ImGearRasterPage(ras_info._Header.XRight - ras_info._Header.XLeft + 1, ras_info._Header.YBottom - ras_info._Header.YTop + 1, 
						new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), bpc, false);
				
					break;
				case 8:
					bpc = new int[1]{8};

					retVal = new ImGearRasterPage(ras_info._Header.XRight - ras_info._Header.XLeft + 1, ras_info._Header.YBottom - ras_info._Header.YTop + 1, 
						new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), bpc, false);
				
					break;
				case 24:
					bpc = new int[3]{8, 8, 8};
					retVal = new ImGearRasterPage(ras_info._Header.XRight - ras_info._Header.XLeft + 1, ras_info._Header.YBottom - ras_info._Header.YTop + 1, 
						new ImGearColorSpace(ImGearColorSpaceIDs.RGB), bpc, false);
				
					break;
			}
			
			retVal.DIB.ImageResolution = res;
			// Attaches the tree from DecodeHeader. It stays null when metadata was not read.
			retVal.Metadata.Child = ras_info.Metadata;
			return retVal;
		}
	}
}
