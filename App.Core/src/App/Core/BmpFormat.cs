/*
 * Reads Windows and OS/2 BMP images into raster pages, and holds row writers for the encoding
 * side. CanBeDetected checks for a 'BM'/'BA' marker or a 40-byte header size. GetPageCount walks
 * the chain of 'BA' array headers. DecodeHeader parses the file header and a core, info or OS/2 v2
 * header, plus the color table, into a BmpPageHeader. CreatePage then builds the page from that
 * header and stores a row decoder delegate in it, which DecodePixels invokes after seeking to the
 * pixel data. DecodeHeader, CreatePage and DecodePixels must run in that order on the same header,
 * and rows are stored bottom-up unless the height is negative.
 */
using global::System;
using global::System.IO;

using global::ImageGear.Core;
using global::ImageGear.Formats;

using global::TiffCodecs;
using Codecs;
using App.Metadata;

namespace App.Core
{

/// <summary>
/// Reads BMP image files. BMP images may be compressed or uncompressed.
///
/// If errors are encountered while reading pixel data, a warning is raised
/// and the data read so far is kept in the page.
///
/// Metadata:
/// This codec reads the metadata in the BMP header into
/// metadata fields in the ImGearRasterPage.
/// </summary>
internal partial class BmpFormat : RasterFormatBase
{
public BmpFormat()
{
	p();
	r();
}

// <summary>
// This function tests to see if the header information for a BMP file is present.
// </summary>
// <param name="stream"> Stream to the BMP file.</param>
// <returns> true if the header information for a BMP file is present,
//          otherwise false.</returns>
public override bool CanBeDetected(EndianStream stream)
{
	// Returns false unless the stream's CheckLength accepts 4 bytes: two for the marker, and the
	// fallback below re-reads those same bytes as a 4-byte header size.
	if (!stream.CheckLength(4))
		return false;

	// BMP fields are little-endian, so the byte order is set before any read, whatever order the
	// stream had before.
	stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;

	short Type = stream.ReadInt16();
	
	// 'B' is 0x42 and 'M' is 0x4D; read little-endian they give 0x4D42 = 19778, and 'B','A' give
	// 0x4142 = 16706.
	if (Type == 19778 || Type == 16706) // 'BM' or 'BA'
		return true;


	//  Old Windows and OS/2 BMPs do not have a file type marker.   Check the Header
	//  Size to see if it matches the sizes of valid BMP header.
	stream.Seek(-2, IGSeekOrigin.CURRENT);

	// Re-reads the first 4 bytes as a header size.
	int Size = stream.ReadInt32();
	switch(Size)
	{
		case 40: // Windows BMP header size
		// Bytes 00 00 00 28 read little-endian give 0x28000000, so a 40 stored in the other byte
		// order is also accepted.
		case 0x28000000: // 40 in big-endian byte order
			return true;
	}
	
	// Without a marker, header sizes other than 40 are not recognized here, even those that
	// DecodeHeader accepts (12, 64, 108, 124).
	return false;
}

// <summary>
// Counts the pages of a BMP file.
// </summary>
// <param name="stream"> Stream to the BMP file.</param>
// <param name="frmtOptions"> Ignored for this format.</param>
// <returns> Number of pages in the BMP file.</returns>
public override int GetPageCount(EndianStream stream, FormatOptions frmtOptions)
{
	// Any file that doesn't start with 'BA' counts as exactly one page; its first two bytes are
	// read but not otherwise checked.
	int PageCount = 1;

	// Offsets in the 'BA' chain are taken relative to this starting position.
	long pagePosition = stream.Position;

	stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;

	// BMP specific header
	OS2_BMP_ARRAY_HEADER header;

	header.Type = stream.ReadInt16();


	// 'BA', OS/2 1.x and 2.x BMP Array Header
	//
	if (header.Type == 16706)
	{
		// Page headers are not verified here, pages are only counted.
		stream.Seek(-2, IGSeekOrigin.CURRENT);

		try
		{
			// Reset to zero because the loop counts each array header it manages to read.
			PageCount = 0;
			do
			{
				header.Type = stream.ReadInt16();
				// Each array header is 14 bytes: type (2), size (4), offset to next (4), screen
				// width (2) and screen height (2); only the offset is used.
				header.Size = stream.ReadInt32();
				header.OffsetToNext = stream.ReadInt32();
				header.ScreenWidth = stream.ReadInt16();
				header.ScreenHeight = stream.ReadInt16();

				PageCount ++;
				// A zero offset marks the last entry. Any other offset seeks from pagePosition, so
				// a bad offset surfaces on the next read.
				if (header.OffsetToNext == 0)
					break; // Last page reached

				// Jump to the next page to skip padding bytes or
				// to detect the damaged file faster
				stream.Seek(pagePosition + header.OffsetToNext, IGSeekOrigin.BEGIN);
			}
			while (true);
		}
		catch(EndOfStreamException)
		{
			// The pages counted before the failure are returned. Example: the first entry points
			// past end of file, so reading the second throws and the count stays 1.
			ImGearWarning.Warning(ImGearErrorCodes.PAGE_NOT_PRESENT, 
								"BMP page corrupted. End of file occurred.");
		}
		finally
		{
			// Rewinds to the stream's start, not to pagePosition, both after success and after the
			// end-of-file warning.
			stream.Seek(0, IGSeekOrigin.BEGIN); // Restore
		}
	}

	return PageCount;
}

// Returns the DWORD aligned size in bytes of a row of pixels.
private static int ComputeRowWidth(int width, int bitsPerPixel)
{
	// Rounds the bit count up to a multiple of 32 and converts it to bytes. Example: width 10 at
	// 24 bpp gives 240 + 31 = 271, masked to 256 bits, which is 32 bytes: 30 bytes of data plus 2
	// of padding.
	return ((width * bitsPerPixel + 31) & -32) >> 3;
}

// <summary>
// This function creates a new raster page from a decoded BMP header
// and selects the pixel decoder for it.
// </summary>
// <param name="header"> Decoded BMP header</param>
// <returns> The new raster page</returns>
public override ImGearRasterPage CreatePage(FormatInfoBase header)
{
	// These defaults stay zero when the header Type is not 0, 1 or 2.
	int hei = 0;
	int wid = 0;
	short bpp = 0;
	short compression = 0;
	int[] planeBits = null;

	// Calculate resolution and size
	ImGearResolution res = default(ImGearResolution);
	// Units are set to NO_ABS even when the numerators below come from pixels-per-meter fields.
	res.Units = ImGearResolutionUnits.NO_ABS;

	ImGearRasterPage imPage = null;

	// The cast throws InvalidCastException unless the header came from DecodeHeader as a
	// BmpPageHeader.
	BmpPageHeader header2 = (BmpPageHeader)header;

	switch(header2.Type)
	{
		case 0: //  BITMAPCOREHEADER header
			// Core headers carry no resolution, so it is recorded as 0/1.
			res.XNumerator = res.YNumerator = 0;
			res.XDenominator = res.YDenominator = 1;
			wid = header2.bmc.bcWidth;
			hei = header2.bmc.bcHeight;
			bpp = header2.bmc.bcBitCount;
			break;

		case 1: // BITMAPINFOHEADER header
			res.XNumerator = header2.bmi.biXPelsPerMeter;
			res.YNumerator = header2.bmi.biYPelsPerMeter;
			res.XDenominator = res.YDenominator = 1;
			wid = header2.bmi.biWidth;
			hei = header2.bmi.biHeight;
			bpp = header2.bmi.biBitCount;

			// Compression is kept only for RLE4 at 4 bpp and RLE8 at 8 bpp; any other value,
			// including bit fields (3), leaves it 0. Example: an info header with biCompression 2
			// and 8 bpp stays 0 and is decoded by NewDecode8.
			if ((header2.bmi.biCompression == 2 && bpp == 4) || //RLE4
				(header2.bmi.biCompression == 1 && bpp == 8)) //RLE8
					compression = (short)header2.bmi.biCompression;
			break;

		case 2: // OS2V2 header
			res.XNumerator = header2.bmi2.cxResolution;
			res.YNumerator = header2.bmi2.cyResolution;
			res.XDenominator = res.YDenominator = 1;
			wid = header2.bmi2.cx;
			hei = header2.bmi2.cy;
			bpp = header2.bmi2.cBitCount;
			// The OS/2 v2 compression value is copied as read, with no bit-count pairing check.
			compression = (short)header2.bmi2.ulCompression;
			break;
	}

	// A negative height means the rows are stored top-down. The height is made positive and
	// UpsideDown tells each decoder to write file row i to raster row i instead of row Height-1-i.
	if (hei < 0)
	{
		// Set UpsideDown BMP, negative height
		hei = -hei;
		header2.UpsideDown = true;
	}

	// The bit count chooses the color space, the bits per plane and the Decoder delegate that
	// DecodePixels calls later.
	switch(bpp)
	{
		case 1: // 1BPP
			planeBits = new int[1] {1};	
			imPage = new  ImGearRasterPage(wid, hei, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), planeBits, false);
			// 1-bit pages use NewDecode1, which stores rows through RowRuns rather than raster
			// arrays.
			header2.Decoder = NewDecode1;
			break;
		
		case 4: // 4BPP
			planeBits = new int[1] {4};	
			imPage = new  ImGearRasterPage(wid, hei, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), planeBits, false);
			if (compression == 0)
				header2.Decoder = NewDecode4;
			else //RLE4
			{
				// The RLE decoders ignore top-down order, so UpsideDown is cleared with a warning
				// and rows are placed bottom-up.
				header2.Decoder = DecodeRLE4;
				if (header2.UpsideDown)
				{
					header2.UpsideDown = false;
					ImGearWarning.Warning(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "UpsideDown is not supported for RLE.");
				}
			}
			break;
			
		case 8: // 8BPP
			planeBits = new int[1] {8};	
			imPage = new  ImGearRasterPage(wid, hei, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), planeBits, false);
			if (compression == 0)
				header2.Decoder = NewDecode8;
			else //RLE8
			{
				header2.Decoder = DecodeRLE8;
				if (header2.UpsideDown)
				{
					ImGearWarning.Warning(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "UpsideDown is not supported for RLE");
					header2.UpsideDown = false;
				}
			}
			break;

		case 16: // 16BPP
			// Gray12 is set only by ReadInfoHeader when the options enable 16-bit gray of type 1;
			// the decoder chosen here always throws.
			if (header2.Gray12)
			{
				planeBits = new int[1] {12};	
				imPage = new ImGearRasterPage(wid, hei, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), planeBits, false);
				header2.Decoder = NewDecodeGray16;
			}
			else
			{
				// Plane widths come from the masks: the default masks 0x7C00, 0x03E0 and 0x001F
				// give {5,5,5}, and the 5-6-5 masks give {5,6,5}.
				planeBits = new int[3] {this.CountMaskBits(header2.red_mask), 
										this.CountMaskBits(header2.green_mask), 
										this.CountMaskBits(header2.blue_mask)};	
				imPage = new ImGearRasterPage(wid, hei, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), planeBits, false);
				header2.Decoder = NewDecodeRGB16;
			}
			break;
	
		case 24: // 24BPP
			planeBits = new int[3] {8, 8, 8};	
			imPage = new ImGearRasterPage(wid, hei, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), planeBits, false);
			header2.Decoder = NewDecodeRGB24;
			break;

		case 32: // 32BPP
			// Compression 0 and 3 both use the plain 32-bit decoder, so bit field masks are not
			// applied on this path; other values use the masks.
			if (compression == 0 || compression == 3)
			{
				// Only the R,G,B channels are used, the 4th byte is ignored.
				planeBits = new int[3] {8, 8, 8};	
				imPage = new ImGearRasterPage(wid, hei, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), planeBits, false);
				header2.Decoder = NewDecodeRGB32;
			}
			else
			{
				// A fourth plane is allocated only when alpha_mask is nonzero.
				if (header2.alpha_mask != 0)
					planeBits = new int[4];
				else
					planeBits = new int[3];

				planeBits[0] = this.CountMaskBits(header2.red_mask);
				planeBits[1] = this.CountMaskBits(header2.green_mask);
				planeBits[2] = this.CountMaskBits(header2.blue_mask);
				if (header2.alpha_mask != 0)
				{
					// Example: masks 0xFF0000, 0xFF00, 0xFF and 0xFF000000 give 8+8+8+8 = 32,
					// which is not above 32, so alpha is kept. A larger sum sets the alpha plane
					// to 0 while the color space stays RGBA.
					planeBits[3] = this.CountMaskBits(header2.alpha_mask);
					// Just in case the mask collection of bits exceeds 32,
					// remove the alpha channel:
					if (planeBits[0] + planeBits[1] + planeBits[2] + planeBits[3] > bpp)
						planeBits[3] = 0;
				}

				ImGearColorSpaceIDs val = ImGearColorSpaceIDs.RGB;
				if (header2.alpha_mask != 0)
					val = ImGearColorSpaceIDs.RGBA;
				imPage = new ImGearRasterPage(wid, hei, new ImGearColorSpace(val), planeBits, false);
				header2.Decoder = NewDecodeRGB32Bitfields;
			}
			break;
	}

	// Maps the BMP code to the page compression: 1 and 2 become RLE, 0 and 3 become NONE, and any
	// other value becomes AUTO.
	switch (compression)
	{
		case 3:
			header2.Compression = ImGearCompressions.NONE;
			break;
		case 2:
		case 1:
			header2.Compression = ImGearCompressions.RLE;
			break;
		case 0:
			header2.Compression = ImGearCompressions.NONE;
			break;
		default:
			header2.Compression = ImGearCompressions.AUTO;
			break;
	}

	((ImGearPage)imPage).DIB.ImageResolution = res;
	((ImGearPage)imPage).Metadata.Child = ((FormatInfoBase)header2).Metadata;

	return imPage;
}

// Reads the color table, ordered blue, green, red (and reserved when present).
// Entries that the file doesn't hold are set to black.
private ImGearRGBQuad[] ReadPalette(EndianStream stream, int bitCount, int colorsUsed, bool hasReserved)
{
	// When the helper reports no fixed table size for this bit count, the size is taken from
	// colorsUsed instead.
	int paletteSize = PaletteHelper.GetEntryCount(bitCount);
	int missingEntries = 0;

	if (paletteSize == 0)
	{
		// Neither source gives a size, so there is no color table and null is returned.
		if (colorsUsed <= 0)
			return null;

		// The color table must fit in the stream
		int entrySize = hasReserved ? 4 : 3;
		// The division check avoids overflowing the multiply. Example: with 4-byte entries, a
		// colorsUsed of 600,000,000 exceeds 536,870,911 and fails before the product could
		// overflow an int.
		if (colorsUsed > int.MaxValue / entrySize || !stream.CheckLength(colorsUsed * entrySize))
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid ClrUsed tag.", colorsUsed);
		paletteSize = colorsUsed;
	}
	else if (colorsUsed > 0 && colorsUsed < paletteSize)
	{
		// Example: 8 bpp with 256 entries and colorsUsed 16 reads 16 entries and leaves 240
		// missing. A colorsUsed above the fixed size is ignored, and the fixed size is read.
		missingEntries = paletteSize - colorsUsed;
	}

	int entriesToRead = paletteSize - missingEntries;
	ImGearRGBQuad[] palette = new ImGearRGBQuad[paletteSize];

	int index = 0;
	for (; index < entriesToRead; index++)
	{
		palette[index].Blue = stream.ReadByte();
		palette[index].Green = stream.ReadByte();
		palette[index].Red = stream.ReadByte();
		// Core color tables use 3-byte entries, so Reserved is set to 0 instead of being read.
		palette[index].Reserved = hasReserved ? stream.ReadByte() : (byte)0;
	}

	// Entries the file doesn't hold are filled with black so the table always has paletteSize
	// entries.
	for (; index < paletteSize; index++)
	{
		palette[index].Blue = palette[index].Green = palette[index].Red = 0;
		palette[index].Reserved = 0;
	}

	// A binary palette with two identical entries is read as black and white.
	if (bitCount == 1
		&& palette[0].Red   == palette[1].Red
		&& palette[0].Green == palette[1].Green
		&& palette[0].Blue  == palette[1].Blue)
	{
		// Forces index 0 to black and index 1 to white.
		palette[0].Red = palette[0].Green = palette[0].Blue = 0;
		palette[1].Red = palette[1].Green = palette[1].Blue = 255;
	}

	return palette;
}

// Reads a BITMAPINFOHEADER (or a V4/V5 header), the bit field masks and the color table.
public void ReadInfoHeader(EndianStream stream, BmpPageHeader header, int headerSize, out ImGearRGBQuad[] clrTab, BmpFormatOptions frameOptions, bool readMetaData)
{
	// The 4-byte size field was read by the caller, so bytes consumed from the header equal the
	// position change plus 4.
	long headerStart = stream.Position;
	clrTab = null;

	// Type 1 makes CreatePage read the bmi fields.
	header.Type = 1;
	header.bmi.biSize = headerSize;
	header.bmi.biWidth = stream.ReadInt32();
	header.bmi.biHeight = stream.ReadInt32();
	header.bmi.biPlanes = stream.ReadInt16();
	header.bmi.biBitCount = stream.ReadInt16();
	header.bmi.biCompression = stream.ReadInt32();
	header.bmi.biSizeImage = stream.ReadInt32();
	header.bmi.biXPelsPerMeter = stream.ReadInt32();
	header.bmi.biYPelsPerMeter = stream.ReadInt32();
	header.bmi.biClrUsed = stream.ReadInt32();
	header.bmi.biClrImportant = stream.ReadInt32();

	// The bit count is checked before any metadata is added, so an invalid header adds no leaves.
	// A value of 0 is rejected separately because of the embedded JPEG/PNG case named in the
	// message.
	switch (header.bmi.biBitCount)
	{
		case 0:
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "JPEG/PNG compressions are not supported for BMP files.");
			break;

		case 1:
		case 4:
		case 8:
		case 16:
		case 24:
		case 32:
			break;

		default:
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid BitCount tag.", (int)header.bmi.biBitCount);
			break;
	}

	// When readMetaData is set, every field of the info header becomes a leaf, ClrUsed and
	// ClrImportant included.
	if (readMetaData)
	{
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.SIZE, header.bmi.biSize, ImGearNativeDataTypes.UINT32, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.WIDTH, header.bmi.biWidth, ImGearNativeDataTypes.UINT32, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.HEIGHT, header.bmi.biHeight, ImGearNativeDataTypes.UINT32, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.PLANES, header.bmi.biPlanes, ImGearNativeDataTypes.UINT16, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.BITCOUNT, header.bmi.biBitCount, ImGearNativeDataTypes.UINT16, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.COMPRESSION, header.bmi.biCompression, ImGearNativeDataTypes.UINT32, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.XPELSPERMETER, header.bmi.biXPelsPerMeter, ImGearNativeDataTypes.UINT32, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.YPELSPERMETER, header.bmi.biYPelsPerMeter, ImGearNativeDataTypes.UINT32, true));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.CLRUSED, header.bmi.biClrUsed, ImGearNativeDataTypes.UINT32, false));
		header.Metadata.Children.Add(
			new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.CLRIMPORTANT, header.bmi.biClrImportant, ImGearNativeDataTypes.UINT32, false));
	}

	// Compression is checked against the bit count. For 1, 4 and 8 bpp any of 0, 1 or 2 passes,
	// even an unmatched pair such as RLE4 at 8 bpp, which CreatePage then decodes as uncompressed.
	switch (header.bmi.biBitCount)
	{
		case 1:
		case 4:
		case 8:
			if (header.bmi.biCompression != 0 && header.bmi.biCompression != 1 && header.bmi.biCompression != 2)
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Compression tag.", header.bmi.biCompression);
			break;

		case 24:
			if (header.bmi.biCompression != 0)
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Compression tag.", header.bmi.biCompression);
			break;

		case 16:
			switch (header.bmi.biCompression)
			{
				case 0:
					// Both option checks must pass to take the 12-bit gray path. It reads two
					// extra 32-bit values after the fixed fields and clears ClrUsed before
					// ReadPalette uses it.
					if (frameOptions.Scanner16GrayEnabbled && (short)frameOptions.Scanner16GrayType == 1)
					{
						header.Gray12 = true;
						header.bmi.biClrUsed = 0;
						header.gray_mask_1 = stream.ReadInt32();
						header.gray_mask_2 = stream.ReadInt32();
					}
					else
					{
						// Default 5-5-5 masks
						header.red_mask = 0x7C00;
						// 0x7C00 covers bits 10-14, 0x03E0 bits 5-9 and 0x001F bits 0-4: five bits
						// each for red, green and blue.
						header.green_mask = 0x03E0;
						header.blue_mask = 0x001F;
					}
					break;

				case 3: // Bit fields
					// The three 32-bit masks follow the fixed fields. In V4/V5 headers they lie
					// inside the header, and the skip below counts them as already read.
					header.red_mask = stream.ReadInt32();
					header.green_mask = stream.ReadInt32();
					header.blue_mask = stream.ReadInt32();
					// A zero mask would give CreatePage a plane of 0 bits, so it is rejected.
					if (header.red_mask == 0 || header.blue_mask == 0 || header.green_mask == 0)
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "BitField mask can't be 0.");

					// Overlapping masks are replaced by 5-6-5 masks
					if ((header.red_mask & header.green_mask) != 0 || (header.red_mask & header.blue_mask) != 0 || (header.green_mask & header.blue_mask) != 0)
					{
						// 0xF800 covers bits 11-15, 0x07E0 bits 5-10 and 0x001F bits 0-4, a 5-6-5
						// layout.
						header.red_mask = 0xF800;
						header.green_mask = 0x07E0;
						header.blue_mask = 0x001F;
					}
					break;

				default:
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Compression tag.", header.bmi.biCompression);
					break;
			}
			break;

		case 32:
			// At 32 bpp only 0 (no compression) and 3 (bit fields) are accepted.
			if (header.bmi.biCompression != 0)
			{
				if (header.bmi.biCompression == 3) // Bit fields
				{
					header.red_mask = stream.ReadInt32();
					header.green_mask = stream.ReadInt32();
					header.blue_mask = stream.ReadInt32();
					if (header.red_mask == 0 || header.blue_mask == 0 || header.green_mask == 0)
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "BitField mask can't be 0.");

					// Overlapping masks are replaced by 8-8-8 masks
					if ((header.red_mask & header.green_mask) != 0 || (header.red_mask & header.blue_mask) != 0 || (header.green_mask & header.blue_mask) != 0)
					{
						// Fallback masks put red, green and blue in bytes 2, 1 and 0 of each
						// 32-bit pixel.
						header.red_mask = 0xFF0000;
						header.green_mask = 0x00FF00;
						header.blue_mask = 0x0000FF;
					}
				}
				else
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Compression tag.", header.bmi.biCompression);
				}
			}
			break;
	}

	// Skip the rest of a larger (V4 or V5) header; the size field was read before this header.
	long bytesRead = stream.Position - headerStart;
	// Example: a 124-byte header with bit fields reads 36 fixed bytes plus 12 mask bytes, 48 in
	// all, so 124 - 48 - 4 = 72 bytes are skipped. A 40-byte header reads 36 and skips nothing.
	if (bytesRead < headerSize - 4)
		stream.Seek(headerSize - bytesRead - 4, IGSeekOrigin.CURRENT);

	// The color table follows the header and uses 4-byte entries, and biClrUsed can set its size.
	clrTab = this.ReadPalette(stream, header.bmi.biBitCount, header.bmi.biClrUsed, true);
}

public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, FormatOptions frmtOptions)
{
	// A new header is built per call. Offset records where this page's data starts and is the base
	// for 'BA' chain offsets and for bfOffBits.
	BmpPageHeader header = new BmpPageHeader();
	BmpFormatOptions frameOptions = (BmpFormatOptions)frmtOptions;

	// RGBQUAD color table from header
	ImGearRGBQuad[] clrTab = null;

	header.Offset = stream.Position;

	stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;

	// The tree is created with format BMP and tag 1, the pair ReadBmpMetadata looks for.
	header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.BMP, 1);

	//  Read BMP specific header
	header.bmf.bfType = stream.ReadInt16();

	int bitmapCoreHeaderSize;

	// read past extraneous multi image array header
	if (header.bmf.bfType == 0x4142) // 'BA'
	{
		short skipType;
		int skipSize, offsetToNext;
		short screenWidth;
		short screenHeight;

		// Skip unwanted pages
		// Doesn't check header validity here.   Only checks page numbers
		stream.Seek(-2, IGSeekOrigin.CURRENT);
		// Reads pageNum+1 array headers, seeking between them. Example: pageNum 2 reads entry 0,
		// seeks, reads entry 1, seeks, reads entry 2 and stops just past it, where that page's
		// 'BM' header starts.
		for (int ctr=0; ctr<=pageNum; ctr++)
		{
			skipType = stream.ReadInt16();
			skipSize = stream.ReadInt32();
			offsetToNext = stream.ReadInt32();
			screenWidth = stream.ReadInt16();
			screenHeight = stream.ReadInt16();

			if (ctr < pageNum)
			{
				// The chain ended before the requested page; the index reached and the requested
				// page are passed to the error.
				if (offsetToNext == 0)
				{
					// No more pages to seek to
					ImGearException.ThrowError(ImGearErrorCodes.PAGE_NOT_PRESENT, "Requested page doesn't exist in the file.", ctr, pageNum);
				}
				else
				{
					// Chain offsets are relative to header.Offset, the start of the array.
					stream.Seek(header.Offset + offsetToNext, IGSeekOrigin.BEGIN);
				}
			}
		}

		// The current BMP page is found. Read the bitmap header of the page
		header.bmf.bfType = stream.ReadInt16();
	}


	//  Check file identifier
	if (header.bmf.bfType != 0x4D42) // 'BM'
	{
		// Old Windows and OS/2 BMPs do not have a file type marker.
		stream.Seek(-2, IGSeekOrigin.CURRENT);

		// the file has the header size as the first 4 bytes, check it
		bitmapCoreHeaderSize = stream.ReadInt32();

		// No file header, just a bitmap header
		header.bmf.bfOffBits = 0;

		// Only Windows info headers are accepted without a file header
		if (bitmapCoreHeaderSize != 40 && bitmapCoreHeaderSize != 108 && bitmapCoreHeaderSize != 124)
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Size tag.", bitmapCoreHeaderSize);
	} //if
	else //  filetype OK, get the rest of the header
	{
		// Marker found: the rest of the 14-byte file header follows, then the size of the bitmap
		// header.
		header.bmf.bfSize = stream.ReadInt32();
		header.bmf.bfReserved1 = stream.ReadInt16();
		header.bmf.bfReserved2 = stream.ReadInt16();
		// bfOffBits is relative to the start of the file header; adding Offset makes it absolute
		// for the seek in DecodePixels. Example: a page starting at 100 with bfOffBits 54 gives
		// 154.
		header.bmf.bfOffBits = stream.ReadInt32() + (int)header.Offset; // offset to beginning of image data
		bitmapCoreHeaderSize = stream.ReadInt32();
	} //else //  filetype OK

	// The header size picks the layout: 12 is the core header, 40, 108 and 124 are info headers,
	// 64 is OS/2 v2, and anything else is an error.
	switch (bitmapCoreHeaderSize)
	{
	case 12: // BITMAPCOREHEADER
		// Type 0 makes CreatePage read the bmc fields.
		header.Type = 0;

		header.bmc.bcSize = bitmapCoreHeaderSize;
		// Core headers store width and height as 16-bit values.
		header.bmc.bcWidth = stream.ReadInt16();
		header.bmc.bcHeight = stream.ReadInt16();
		header.bmc.bcPlanes = stream.ReadInt16();
		header.bmc.bcBitCount = stream.ReadInt16();

		// Core headers accept only 1, 4, 8 and 24 bpp; 16 and 32 are rejected.
		switch (header.bmc.bcBitCount)
		{
			case 1:
			case 4:
			case 8:
			case 24:
				if (readMetaData)
				{
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.SIZE, header.bmc.bcSize, ImGearNativeDataTypes.UINT32, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.WIDTH, header.bmc.bcWidth, ImGearNativeDataTypes.UINT16, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.HEIGHT, header.bmc.bcHeight, ImGearNativeDataTypes.UINT16, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.PLANES, header.bmc.bcPlanes, ImGearNativeDataTypes.UINT16, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.BITCOUNT, header.bmc.bcBitCount, ImGearNativeDataTypes.UINT16, true));
				}

				// Core palettes have 3 bytes per entry
				clrTab = this.ReadPalette(stream, header.bmc.bcBitCount, 0, false);
				// colorsUsed 0 means the table size comes from the bit count alone, with no entry
				// count from the file.
				break;

			default:
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid BitCount tag.", (int)header.bmc.bcBitCount);
				break;
		}
		break;

	case 40:
	case 108:
	case 124:
		// V4 and V5 headers share the info-header path, which skips their extra bytes.
		this.ReadInfoHeader(stream, header, bitmapCoreHeaderSize, out clrTab, frameOptions, readMetaData);
		break;

	case 64:
		// Type 2 makes CreatePage read the bmi2 fields.
		header.Type = 2;

		header.bmi2.cbFix = bitmapCoreHeaderSize;
		// The fields read here take 60 bytes, which with the 4-byte size field makes the 64-byte
		// header, so no skip is needed.
		header.bmi2.cx = stream.ReadInt32();
		header.bmi2.cy = stream.ReadInt32();
		header.bmi2.cPlanes = stream.ReadInt16();
		header.bmi2.cBitCount = stream.ReadInt16();
		header.bmi2.ulCompression = stream.ReadInt32();
		header.bmi2.cbImage = stream.ReadInt32();
		header.bmi2.cxResolution = stream.ReadInt32();
		header.bmi2.cyResolution = stream.ReadInt32();
		header.bmi2.cClrUsed = stream.ReadInt32();
		header.bmi2.cClrImportant = stream.ReadInt32();
		header.bmi2.usUnits = stream.ReadInt16();
		header.bmi2.usReserved = stream.ReadInt16();
		header.bmi2.usRecording = stream.ReadInt16();
		header.bmi2.usRendering = stream.ReadInt16();
		header.bmi2.cSize1 = stream.ReadInt32();
		header.bmi2.cSize2 = stream.ReadInt32();
		header.bmi2.ulColorEncoding = stream.ReadInt32();
		header.bmi2.ulIdentifier = stream.ReadInt32();

		switch (header.bmi2.cBitCount)
		{
			case 1:
			case 4:
			case 8:
			case 24:
				if(readMetaData)
				{
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.SIZE, header.bmi2.cbFix, ImGearNativeDataTypes.UINT32, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.WIDTH, header.bmi2.cx, ImGearNativeDataTypes.UINT32, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.HEIGHT, header.bmi2.cy, ImGearNativeDataTypes.UINT32, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.PLANES, header.bmi2.cPlanes, ImGearNativeDataTypes.UINT16, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.BITCOUNT, header.bmi2.cBitCount, ImGearNativeDataTypes.UINT16, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.COMPRESSION, header.bmi2.ulCompression, ImGearNativeDataTypes.UINT32, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.XPELSPERMETER, header.bmi2.cxResolution, ImGearNativeDataTypes.UINT32, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.YPELSPERMETER, header.bmi2.cyResolution, ImGearNativeDataTypes.UINT32, true));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.CLRUSED, header.bmi2.cClrUsed, ImGearNativeDataTypes.UINT32, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.CLRIMPORTANT, header.bmi2.cClrImportant, ImGearNativeDataTypes.UINT32, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.UNITS, header.bmi2.usUnits, ImGearNativeDataTypes.UINT16, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.RECORDING, header.bmi2.usRecording, ImGearNativeDataTypes.UINT16, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.RENDERING, header.bmi2.usRendering, ImGearNativeDataTypes.UINT16, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.SIZE1, header.bmi2.cSize1, ImGearNativeDataTypes.UINT32, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.SIZE2, header.bmi2.cSize2, ImGearNativeDataTypes.UINT32, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.COLORENCODING, header.bmi2.ulColorEncoding, ImGearNativeDataTypes.UINT32, false));
					header.Metadata.Children.Add(
						new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.IDENTIFIER, header.bmi2.ulIdentifier, ImGearNativeDataTypes.UINT32, false));
				}

				// Only bit counts up to 8 have a color table; for 24 bpp clrTab stays null.
				if (header.bmi2.cBitCount <= 8)
					clrTab = this.ReadPalette(stream, header.bmi2.cBitCount, header.bmi2.cClrUsed, true);

				// A binary palette with two identical entries is read as black and white.
				if (header.bmi2.cBitCount == 1
					&& clrTab[0].Red   == clrTab[1].Red 
					&& clrTab[0].Green == clrTab[1].Green 
					&& clrTab[0].Blue  == clrTab[1].Blue)
				{
					clrTab[0].Blue = clrTab[0].Red = clrTab[0].Green = 0;
					clrTab[1].Blue = clrTab[1].Red = clrTab[1].Green = 255;
				}
				break;
			default:
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Invalid BitCount tag.", (int)header.bmi2.cBitCount);
				break;
		}

		switch (header.bmi.biBitCount)
		{
			case 0:
			case 1:
			case 4:
			case 8:
			case 24:
				if (header.bmi.biCompression != 0)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Compression tag.", header.bmi.biCompression);
				break;

			default:
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Compression tag.", header.bmi.biCompression);
				break;
		}
		break;

	default:
		ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid Size tag.", bitmapCoreHeaderSize);
		break;
	} //switch

	// The TYPE leaf (0, 1 or 2) is added after all other header leaves.
	if (readMetaData)
	{
		header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, (int)ImGearBMPTagIDs.TYPE, header.Type, ImGearNativeDataTypes.UINT32, false));
	}

	// Null when the page has no color table.
	header.Palette = clrTab;

	return header;
}

// Seeks to the pixel data of the page and runs the decoder chosen by CreatePage.
public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
{
	// Despite its name, this variable is the page header produced by DecodeHeader and completed by
	// CreatePage.
	BmpPageHeader frameOptions = (BmpPageHeader)header;

	// A bfOffBits of 0 means there was no file header. Pixels are then read from the current
	// position, which must still be right after the color table that DecodeHeader read.
	if (frameOptions.bmf.bfOffBits != 0)
		stream.Seek(frameOptions.bmf.bfOffBits, IGSeekOrigin.BEGIN);

	// Decoder is the delegate CreatePage stored. Without that call it is null, and invoking it
	// throws NullReferenceException.
	frameOptions.Decoder(page, stream, frameOptions);
}

private void NewDecode1(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	RunLengthDib dib = (RunLengthDib)((ImGearPage)page).DIB;

	// Example: width 100 at 1 bpp gives (100 + 31) & -32 = 128 bits, which is 16 bytes: 13 of data
	// and 3 of padding.
	int span = ComputeRowWidth(dib.Width, 1);
	byte[] buff = new byte[span];

	int[] bitfieldsBuffer = PixelStorage.b(dib.Width);

	try
	{
		for (int row = 0; row < dib.Height; row++)
		{			
			// The whole padded row is read, so each row starts on its 4-byte boundary.
			stream.Read(buff, 0, span);
			PixelStorage.a(buff, 0, bitfieldsBuffer, dib.Width);

			if (header.UpsideDown)
			{
				dib.RowRuns[row] = PixelStorage.PackRow(bitfieldsBuffer);
			}
			else
			{
				// File rows run bottom-up by default, so file row 0 goes to raster row Height-1.
				dib.RowRuns[dib.Height - 1 - row] = PixelStorage.PackRow(bitfieldsBuffer);
			}
		}		
	}
	catch (EndOfStreamException)
	{
		// The rows already stored are kept in the page.
		ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "BMP file pixel data read failed.");
	}
	finally
	{
		// The stream is rewound to its start whether decoding finished or hit end of file.
		stream.Seek(0, IGSeekOrigin.BEGIN);
	}
}


private void NewDecode4(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;
	int span = ComputeRowWidth(dib.Width, 4);
	byte[] buff = new byte[span];

	ImGearArrayRef lineArrayRef;

	// Each pass reads one padded file row and places it by the UpsideDown rule.
	for (int row = 0; row < dib.Height; row++)
	{
		if (header.UpsideDown)
			lineArrayRef = dib.GetRaster(row);
		else
			lineArrayRef = dib.GetRaster(dib.Height - 1 - row);

		stream.Read(buff, 0, span);
		PixelConverter.g(buff, 0, (byte[])lineArrayRef.Content, lineArrayRef.Offset, dib.Width);
	}
}


private void NewDecode8(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;

	// Example: width 10 gives a span of 12 bytes; reading the whole span consumes the padding so
	// the next row starts aligned.
	int span = ComputeRowWidth(dib.Width, 8);

	if (header.UpsideDown)
	{
		for (int row = 0; row < dib.Height; row++)
		{
			ImGearArrayRef lineArrayRef = dib.GetRaster(row);
			stream.Read((byte[])lineArrayRef.Content, lineArrayRef.Offset, span);
		}
	}
	else // asOriginalBMP
	{
		for (int row = 0; row < dib.Height; row++)
		{
			ImGearArrayRef lineArrayRef = dib.GetRaster(dib.Height - 1 - row);
			stream.Read((byte[])lineArrayRef.Content, lineArrayRef.Offset, span);
		}
	}
}


private void NewDecodeRGB24(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;
	// Example: width 10 at 24 bpp gives a span of 32 bytes, 30 of them pixel data.
	int span = ComputeRowWidth(dib.Width, 24);

	try
	{
		for (int row = 0; row < dib.Height; row++)
		{
			ImGearArrayRef lineArrayRef;

			if (header.UpsideDown)
				lineArrayRef = dib.GetRaster(row);
			else
				lineArrayRef = dib.GetRaster(dib.Height - 1 - row);

			// The padded row is read straight into the raster row at its offset.
			stream.Read((byte[])lineArrayRef.Content, lineArrayRef.Offset, span);
			PixelConverter.b((byte[])lineArrayRef.Content, lineArrayRef.Offset, dib.Width);
		}
	}
	catch (EndOfStreamException)
	{
		ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "BMP file pixel data read failed.");
	}
	finally
	{
		stream.Seek(0, IGSeekOrigin.BEGIN);
	}
}


private void NewDecodeRGB32(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;

	// At 32 bpp the span is always Width*4 (width 3 gives 12 bytes), so there is no padding.
	int span = ComputeRowWidth(dib.Width, 32);
	byte[] lineArray = new byte[span];

	for (int row = 0; row < dib.Height; row++)
	{
		ImGearArrayRef lineArrayRef;

		if (header.UpsideDown)
			lineArrayRef = dib.GetRaster(row);
		else
			lineArrayRef = dib.GetRaster(dib.Height - 1 - row);

		// The row is read into a separate buffer before being converted into the raster row.
		stream.Read(lineArray, 0, span);
		PixelConverter.b(lineArray, (byte[])lineArrayRef.Content, lineArrayRef.Offset, dib.Width);
	}
}


/// <summary>
/// CreatePage assigns this decoder to Gray12 pages, so such files pass header decoding and fail
/// only when pixels are read.
/// </summary>
private void NewDecodeGray16(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	// The custom 12-bit gray format is not supported.
	ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Custom 12-bit gray BMP format is not supported.");
}


private void NewDecodeRGB16(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;
	int span = ComputeRowWidth(dib.Width, 16);

	// record length is DWORD aligned
	int padding = span - dib.Width * 2;

	short[] buff = new short[dib.Width];
	for (int row = 0; row < dib.Height; row++)
	{
		ImGearArrayRef lineArrayRef;

		if (header.UpsideDown)
			lineArrayRef = dib.GetRaster(row);
		else
			lineArrayRef = dib.GetRaster(dib.Height - 1 - row);

		// Each pixel is read as a 16-bit little-endian value, so the buffer holds whole pixels
		// before the masks are applied.
		for (int i = 0; i < dib.Width; i++)
			buff[i] = stream.ReadInt16();

		if (padding > 0)
		{
			// Skips the padding so the next read starts at the next row.
			stream.Seek(padding, IGSeekOrigin.CURRENT);
		}

		PixelConverter.a(buff, lineArrayRef.Content as byte[], lineArrayRef.Offset, dib.Width, header.red_mask, header.green_mask, header.blue_mask);
	}
}


private void NewDecodeRGB32Bitfields(ImGearRasterPage page, EndianStream stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;
	int span = ComputeRowWidth(dib.Width, 32);

	// record length is DWORD aligned
	int padding = span - dib.Width * 4;

	int[] buff = new int[dib.Width];
	for (int row = 0; row < dib.Height; row++)
	{
		ImGearArrayRef lineArrayRef;

		if (header.UpsideDown)
			lineArrayRef = dib.GetRaster(row);
		else
			lineArrayRef = dib.GetRaster(dib.Height - 1 - row);

		// Each pixel is read as a 32-bit value and then split by the masks into the raster row.
		for (int i = 0; i < dib.Width; i++)
			buff[i] = stream.ReadInt32();

		if (padding > 0)
		{
			stream.Seek(padding, IGSeekOrigin.CURRENT);
		}

		PixelConverter.a(buff, lineArrayRef.Content as byte[], lineArrayRef.Offset, dib.Width, header.red_mask, header.green_mask, header.blue_mask, header.alpha_mask);
	}

}


private void DecodeRLE8(ImGearRasterPage page, EndianStream Stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;
	// The row length given to the decoder is the padded 8-bit width; for example width 10 gives
	// 12.
	int width = ComputeRowWidth(dib.Width, 8);
	// One decoder instance serves every row, so any state it keeps carries from row to row.
	Rle8Decoder state = new Rle8Decoder();

	try
	{
		for (int row = 0; row < dib.Height; row++)
		{
			ImGearArrayRef lineArrayRef;

			if (header.UpsideDown)
				lineArrayRef = dib.GetRaster(row);
			else
				lineArrayRef = dib.GetRaster(dib.Height - 1 - row);

			state.ReadAndDecodeRow(Stream, (byte[])lineArrayRef.Content, lineArrayRef.Offset, width);
		}
	}
	catch (EndOfStreamException)
	{
		ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "BMP file pixel data read failed.");
	}
	finally
	{
		Stream.Seek(0, IGSeekOrigin.BEGIN);
	}

}

private void DecodeRLE4(ImGearRasterPage page, EndianStream Stream, BmpPageHeader header)
{
	ArrayDIB dib = (ArrayDIB)((ImGearPage)page).DIB;
	Rle4Decoder state = new Rle4Decoder();
	// The row length is the padded 8-bit width, the same as in DecodeRLE8.
	int width = ComputeRowWidth(dib.Width, 8);
	byte[] buff = new byte[width];

	try
	{
		for (int row = 0; row < dib.Height; row++)
		{
			ImGearArrayRef lineArrayRef;

			if (header.UpsideDown)
				lineArrayRef = dib.GetRaster(row);
			else
				lineArrayRef = dib.GetRaster(dib.Height - 1 - row);

			// Each row is decoded into a scratch buffer before being copied into the raster row.
			state.ReadAndDecodeRow(Stream, buff, 0, width);
			PixelConverter.g(buff, 0, (byte[])lineArrayRef.Content, lineArrayRef.Offset, width);
		}
	}
	catch (EndOfStreamException)
	{
		ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "BMP file pixel data read failed.");
	}
	finally
	{
		Stream.Seek(0, IGSeekOrigin.BEGIN);
	}

}

// returns the number of bits set in a contiguous mask
private int CountMaskBits(int mask)
{
	// A zero mask has no bits, which also keeps the shift loop below from running forever.
	if (mask == 0) return 0;

	// Shifts out the trailing zeros; masking with int.MaxValue clears the sign bit, so masks with
	// the top bit set still reach zero. Example: 0x07E0 shifts 5 times to 0x3F.
	while ((mask & 1) == 0)
		mask = (mask >> 1) & int.MaxValue;

	int mask_bits = 0;
	// Counts every position from the lowest set bit up to the highest, so 0x3F gives 6, and a
	// gapped mask such as 0b101 gives 3.
	while (mask != 0)
	{
		mask_bits++;
		mask = (mask >> 1) & int.MaxValue;
	}

	return mask_bits;
}


// <summary>
// Writes a color table to the stream, ordered blue, green, red
// (and reserved when rev is set).
// </summary>
private void WritePalette(ImGearRGBQuad[] clrTab, EndianStream stream, bool rev)
{
	// A null table writes nothing.
	if (clrTab == null)
		return;

	// rev writes 4-byte entries with the reserved byte; otherwise entries are 3 bytes, the
	// core-header layout.
	if (rev)
		for (int i = 0; i < clrTab.Length; i++)
		{
		    stream.WriteByteValue(clrTab[i].Blue);
		    stream.WriteByteValue(clrTab[i].Green);
		    stream.WriteByteValue(clrTab[i].Red);
		    stream.WriteByteValue(clrTab[i].Reserved);
		}
	else
		for (int i = 0; i < clrTab.Length; i++)
		{
		    stream.WriteByteValue(clrTab[i].Blue);
		    stream.WriteByteValue(clrTab[i].Green);
		    stream.WriteByteValue(clrTab[i].Red);
		}
}

// <summary>
// This function is used to get the values stored in the metadata
// of a BMP page.
// </summary>
//      <param name="format"> Metadata format.
//      <param name="tag"> Metadata tag of the tree.
// <returns> Values stored in metadata.
public BmpMetadataValues ReadBmpMetadata(ImGearRasterPage page, ImGearMetadataFormats format, int tag)
{
	BmpMetadataValues clrHeader = new BmpMetadataValues();
	// Reads the metadata child that CreatePage attached from the header's tree.
	ImGearMetadataNode metaData = ((ImGearPage)page).Metadata.Child;

	if (metaData != null && metaData is ImGearMetadataTree)
	{
		ImGearMetadataTree metaDataTree = (ImGearMetadataTree)metaData;
		// Only a tree whose format and tag match the arguments is read; DecodeHeader creates one
		// with BMP and 1.
		if (metaDataTree.Format == format && metaDataTree.Tag == tag)
		{
			foreach (ImGearMetadataNode leaf in metaDataTree.Children)
			{
				// Children that are not leaves are skipped.
				if (!(leaf is ImGearMetadataLeaf))
					continue;

				ImGearMetadataLeaf metaNode = (ImGearMetadataLeaf)leaf;
				// This ends the whole scan, not just this leaf: the first leaf that is not BMP or
				// whose Data is not a boxed int stops the reading of all later leaves.
				if (metaNode.Format != ImGearMetadataFormats.BMP || !(metaNode.Data is int))
					break;

				// Tags not listed here, such as SIZE or WIDTH, are ignored.
				switch ((ImGearBMPTagIDs)metaNode.Tag)
				{
					case ImGearBMPTagIDs.CLRUSED:
						clrHeader.ClrUsed = metaNode.Data;
						break;

					case ImGearBMPTagIDs.CLRIMPORTANT:
						clrHeader.ClrImportant = metaNode.Data;
						break;

					case ImGearBMPTagIDs.RECORDING:
						clrHeader.Recording = metaNode.Data;
						break;

					case ImGearBMPTagIDs.RENDERING:
						clrHeader.Rendering = metaNode.Data;
						break;

					case ImGearBMPTagIDs.SIZE1:
						clrHeader.Size1 = metaNode.Data;
						break;

					case ImGearBMPTagIDs.SIZE2:
						clrHeader.Size2 = metaNode.Data;
						break;

					case ImGearBMPTagIDs.COLORENCODING:
						clrHeader.ColorEncoding = metaNode.Data;
						break;

					case ImGearBMPTagIDs.IDENTIFIER:
						clrHeader.Identifier = metaNode.Data;
						break;

					case ImGearBMPTagIDs.UNITS:
						clrHeader.Units = metaNode.Data;
						break;
				}
			}
		}
	}

	// Fields with no matching leaf keep their default values.
	return clrHeader;
}

// Converts a row of packed pixels into the output buffer and writes it.
private void EncodePackedRow(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
	ImGearArrayRef lineArrayRef;
	ImGearDIB dib = ((ImGearPage)page).DIB;

	// The RowFetcher delegate in the ConversionResult supplies raster row l.
	lineArrayRef = planesAccessor.RowFetcher(dib, l, planesAccessor);
	PixelStorage.a((int[])lineArrayRef.Content, paramOffset.outputBuffer, lineArrayRef.Offset, paramOffset.outputSize);
	// The whole output buffer is written, its full length.
	stream.WriteBytes(paramOffset.outputBuffer);
}

// Converts a row of pixels to palette indexes in the output buffer and writes it.
private void EncodePaletteRow(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
	ImGearArrayRef lineArrayRef;

	lineArrayRef = planesAccessor.RowFetcher(((ImGearPage)page).DIB, l, planesAccessor);

	PixelConverter.h((byte[])lineArrayRef.Content, lineArrayRef.Offset, paramOffset.outputBuffer, paramOffset.outputSize, ((ImGearPage)page).DIB.Width);

	// The whole output buffer is written, as in EncodePackedRow.
	stream.WriteBytes(paramOffset.outputBuffer);
}

// Writes a row of pixels as it is.
private void EncodeRawRow(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
	ImGearArrayRef lineArrayRef;

	lineArrayRef = planesAccessor.RowFetcher(((ImGearPage)page).DIB, l, planesAccessor);

	// Writes outputSize bytes straight from the raster row, with no copy.
	stream.Write((byte[])lineArrayRef.Content, lineArrayRef.Offset, paramOffset.outputSize);
}

private int getPlanesCount(int[] aplanes)
{
	// Sums the bits of all planes, giving bits per pixel: {8,8,8} gives 24.
	int bpp = 0;
	for (int i = 0; i < aplanes.Length; i++)
		 bpp += aplanes[i];

	return bpp;
}

// Writes a row of 24-bit pixels in BGR order.
private void EncodeRGB24Row(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
	ImGearArrayRef lineArrayRef;

	lineArrayRef = planesAccessor.RowFetcher(((ImGearPage)page).DIB, l, planesAccessor);

	// The row is copied into the output buffer first, so the in-place conversion leaves the page's
	// pixels unchanged.
	Array.Copy((byte[])lineArrayRef.Content, lineArrayRef.Offset, paramOffset.outputBuffer, 0, paramOffset.outputSize);

	PixelConverter.b(paramOffset.outputBuffer, 0, ((ImGearPage)page).DIB.Width);
	stream.Write(paramOffset.outputBuffer, 0, paramOffset.outputSize);
}


private void TransferRowOut(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
}

private void ConvertRowIn(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
}


private void EncodeRle4Row(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
	ImGearArrayRef lineArrayRef = planesAccessor.RowFetcher(((ImGearPage)page).DIB, l, planesAccessor);

	// A new encoder is built for each row from LastLineToProcess, and the row index l is passed
	// with the row.
	Rle4Encoder encoder = new Rle4Encoder(paramOffset.LastLineToProcess);
	encoder.EncodeRow(stream, (byte[])lineArrayRef.Content, lineArrayRef.Offset, ((ImGearPage)page).DIB.Width, l);
}


private void EncodeRle8Row(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset)
{
	ImGearArrayRef lineArrayRef = planesAccessor.RowFetcher(((ImGearPage)page).DIB, l, planesAccessor);

	Rle8Encoder encoder = new Rle8Encoder(paramOffset.LastLineToProcess);
	// RLE8 rows are encoded using the padded 8-bit row width, for example 12 bytes for width 10.
	encoder.EncodeRow(stream, (byte[])lineArrayRef.Content, lineArrayRef.Offset, ComputeRowWidth(((ImGearPage)page).DIB.Width, 8), l);
}

// Returns four empty plane bit counts.
private int[] GetEmptyPlaneBits(int[] planes, int count)
{
	int[] planeBits = new int[4];
	planeBits[0] = planeBits[1] = planeBits[2] = planeBits[3] = 0;
	return planeBits;
}

public partial class BmpPageHeader : FormatInfoBase
{
	/// <summary>
	/// Reports the compression that CreatePage set from the header's compression code.
	/// </summary>
	public override ImGearCompressions CommonCompression => Compression;
}

public partial class BmpFormatOptions : FormatOptions
{
}

public partial class BmpMetadataValues
{
}

public partial class BmpFormatDescriptor
{
	public BmpFormatDescriptor(IGBMPFormatIDs formatID) {
		FormatID = formatID;
	}
}

}
}
