/*
 * Reads and writes Windows icon files. Such a file has a 6-byte header (reserved, type, count),
 * then one 16-byte directory entry per image; each entry points at a bitmap info header, an
 * optional palette, color (XOR) rows and a 1-bit AND mask. Detection and GetPageCount read only
 * the header and first entry. DecodeHeader seeks to one page's entry and bitmap header, builds the
 * palette and metadata, and stops reading where the pixel data begins; CreatePage sizes an RGBA or
 * indexed page from that header, and DecodePixels fills it from the current stream position.
 * Writing converts the page to a supported pixel format, then writes the directory and the image
 * using one shared header object.
 */
using System;
using System.IO;
using System.Collections;
using ImageGear.Formats;
using ImageGear.Core;
using Codecs;
using App.Metadata;
using TiffCodecs;

namespace App.Core {
	internal partial class IcoCurFormat : RasterFormatBase {

		// bitmap color spaces/bit depths supported by ico saving
		public override ConversionResult PrepareSavingParams(
			ImGearRasterPage page,
			FormatOptions frmtOptions,
			ImGearCompressions compression,
			ImGearSaveOptions saveOptions,
			bool allocateBuffers) {
			// Candidate formats for a saved icon: indexed at 1, 4 or 8 bits, and 8-bit RGBA. The
			// list goes to RasterConversion.PrepareForSave with the page and options, and its
			// ConversionResult is returned unchanged.
			ArrayList WritingMode = new ArrayList();
			WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
			WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
			WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
			WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.RGBA, 8, 0, null));

			ConversionResult WritingParams = RasterConversion.PrepareForSave(page, WritingMode, saveOptions, allocateBuffers);
			return WritingParams;
		}

		/// <summary>
		/// Public Constructor of the object  class.
		/// </summary>
		public IcoCurFormat() {
			InitializeFormatOptions();
			InitializeReadingOptions();
		}

		// Function returns number of pages in ICO file
		public override int GetPageCount(EndianStream Stream, FormatOptions FrmtOptions) {
			// ICO fields are little-endian, and the count sits in the first six bytes, so the
			// stream is rewound. If fewer than 16 bytes are present, the header is not read and
			// the constructor's ImageCount of 0 is returned.
			Stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			Stream.Seek(0, IGSeekOrigin.BEGIN);

			IcoCurHeader lIconDirectory = new IcoCurHeader();
			if (Stream.CheckLength(16)) {
				lIconDirectory.ReadHeaderCounts(Stream);
			}
			return lIconDirectory.ImageCount;
		}

		/// <summary>
		/// Function to save current page to the ICO or CUR image file.
		/// </summary>
		public void WriteImageData(ImGearRasterPage page, EndianStream stream, ImGearCompressions compression, FormatOptions formatOptions, IcoCurIDs id, ImGearSaveOptions saveOptions) {
			// The using block disposes the saving parameters. A null result means no candidate
			// format fits the page, and it raises INVALID_COMPRESSION before anything is written.
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;

			using (ConversionResult BSP = base.GetSavingParams(page, formatOptions, compression, saveOptions)) {
				if (BSP == null) {
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 19, (int)compression);
				}

				// The same header object is passed to both calls, directory first and image
				// second, so the directory precedes the image data in the stream.
				IcoCurHeader lIconHeader = new IcoCurHeader();
				WriteIconDirectory(page, stream, BSP, lIconHeader, id);
				WriteIconImage(page, stream, BSP, lIconHeader);
			}
		}

		/// <summary>
		/// Always writes with the ICO resource type; PageNum and SaveMode are not passed on.
		/// </summary>
		public override void WritePage(ImGearRasterPage Page, EndianStream Stream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions) {
			WriteImageData(Page, Stream, Compression, frmtOptions, IcoCurIDs.ICO, saveOptions);
		}

		/// <summary>
		/// Copies resolution and color-count values from a metadata tree back into the header. Only
		/// direct children tagged 1 that are subtrees are searched (BuildMetadata uses tag 1 for
		/// the bitmap subtree), and within them only TIF-format leaves holding a boxed int. Tags
		/// 106 to 109 map to the four fields; any other tag, or a null tree, leaves the header
		/// unchanged.
		/// </summary>
		private void ReadMetadataValues(IcoCurHeader header, ImGearMetadataTree tree) {
			if (tree != null) {
				foreach (ImGearMetadataNode node in tree.Children) {
					if (node.Tag == 1 && node is ImGearMetadataTree) {
						ImGearMetadataTree bmpTree = (ImGearMetadataTree)node;
						foreach (ImGearMetadataNode child in bmpTree.Children) {
							if (child is ImGearMetadataLeaf) {
								ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)child;
								if (leaf.Format == ImGearMetadataFormats.TIF && leaf.Data is int) {
									switch (leaf.Tag) {
										case 106: // biXPelsPerMeter  
											header.BitmapInfo.biXPelsPerMeter = (int)leaf.Data;
											break;
										case 107: // biYPelsPerMeter  
											header.BitmapInfo.biYPelsPerMeter = (int)leaf.Data;
											break;
										case 108: // biClrUsed        
											header.BitmapInfo.biClrUsed = (int)leaf.Data;
											break;
										case 109: // biClrImportant   
											header.BitmapInfo.biClrImportant = (int)leaf.Data;
											break;
									}
								}
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Builds a root tree (tag 26) with two subtrees. The icon subtree (tag 2) holds the
		/// resource type and image count as leaves 3 and 4. The bitmap subtree (tag 1) holds the
		/// info header fields as TIF leaves 100 to 109, in header order, without biSizeImage.
		/// ReadMetadataValues reads tags 106 to 109 from the tag 1 subtree, so these numbers must
		/// stay in step.
		/// </summary>
		private void BuildMetadata(IcoCurHeader header) {
			header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.BMP, 26);

			ImGearMetadataTree lTreeIcon = new ImGearMetadataTree(ImGearMetadataFormats.BMP, 2);
			lTreeIcon.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, 3, header.ResourceType, ImGearNativeDataTypes.INT16, true));
			lTreeIcon.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, 4, header.ImageCount, ImGearNativeDataTypes.INT16, true));


			ImGearMetadataTree lTreeBMP = new ImGearMetadataTree(ImGearMetadataFormats.BMP, 1);
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 100, header.BitmapInfo.biSize, ImGearNativeDataTypes.INT32, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 101, header.BitmapInfo.biWidth, ImGearNativeDataTypes.INT32, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 102, header.BitmapInfo.biHeight, ImGearNativeDataTypes.INT32, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 103, header.BitmapInfo.biPlanes, ImGearNativeDataTypes.INT16, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 104, header.BitmapInfo.biBitCount, ImGearNativeDataTypes.INT16, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 105, header.BitmapInfo.biCompression, ImGearNativeDataTypes.INT32, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 106, header.BitmapInfo.biXPelsPerMeter, ImGearNativeDataTypes.INT32, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 107, header.BitmapInfo.biYPelsPerMeter, ImGearNativeDataTypes.INT32, true));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 108, header.BitmapInfo.biClrUsed, ImGearNativeDataTypes.INT32, false));
			lTreeBMP.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 109, header.BitmapInfo.biClrImportant, ImGearNativeDataTypes.INT32, false));

			header.Metadata.Children.Add(lTreeIcon);
			header.Metadata.Children.Add(lTreeBMP);
		}

		public override PageCollectionBase
			DecodeDocumentHeader(EndianStream stream, bool readMetaData,
			FormatOptions frmtOptions) {
			// Reads the header and every entry's image offset, then attaches icon-level metadata
			// holding only the type and count.
			IcoCurDocument lReadIcoDocHeader = new IcoCurDocument();
			lReadIcoDocHeader.Read(stream);
			lReadIcoDocHeader.GetMetadata();
			return lReadIcoDocHeader;
		}

		public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData,
				FormatOptions frmtOptions) {
			// After the 6-byte header is read from offset 0, the stream sits at the first
			// directory entry.
			igStream.Seek(0, IGSeekOrigin.BEGIN);
			igStream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;

			IcoCurHeader lIconHeader = new IcoCurHeader();
			lIconHeader.ReadHeaderCounts(igStream);
			if (PageNum < lIconHeader.ImageCount) {
				// Entries are 16 bytes each, so page 2 skips 32 bytes from offset 6 and lands at
				// offset 38.
				int offsetToPage = PageNum * 16;
				igStream.Seek(offsetToPage, IGSeekOrigin.CURRENT);
				lIconHeader.ReadDirectoryEntry(igStream);

				// ReadDirectoryEntry consumes only the first 12 bytes of the entry; the resource
				// size and image offset are the two 32-bit values that follow.
				lIconHeader.DirectoryEntry.dwBytesInRes = (uint)igStream.ReadInt32();
				lIconHeader.DirectoryEntry.dwImageOffset = (uint)igStream.ReadInt32();
				// The image offset is absolute. After the bitmap info header is read, the stream
				// sits at the palette or pixel data.
				igStream.Seek(lIconHeader.DirectoryEntry.dwImageOffset, IGSeekOrigin.BEGIN);
				lIconHeader.ReadBitmapInfoHeader(igStream);

				if (ReadMetaData) {
					BuildMetadata(lIconHeader);
				}
				// A count of 4 colors is accepted only for a 4-bit bitmap, where it is widened to
				// the 16 values such a pixel can index. Any other depth is rejected as an invalid
				// header.
				if (lIconHeader.DirectoryEntry.bColorCount == 4) {
					if (lIconHeader.BitmapInfo.biBitCount == 4) {
						lIconHeader.DirectoryEntry.bColorCount = (char)16;
					} else {
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Bit depth not corresponding to palette color count");
					}
				}
				// A zero color count leaves the palette size to the bitmap header. The palette is
				// read for indexed depths, and also for deeper images that declare a positive
				// biClrUsed.
				if (lIconHeader.DirectoryEntry.bColorCount == 0) {
					// color palette presents for 1-, 4- or 8-bit depth icons
					if (lIconHeader.BitmapInfo.biBitCount <= 8 || lIconHeader.BitmapInfo.biClrUsed > 0) {
						int PaletteSize;
						// biClrUsed is used when it lies in 1 to 256; otherwise the size follows
						// the bit depth. Example: an 8-bit image with biClrUsed 16 reads 16
						// entries.
						if (lIconHeader.BitmapInfo.biClrUsed > 0 && lIconHeader.BitmapInfo.biClrUsed <= 256) {
							PaletteSize = lIconHeader.BitmapInfo.biClrUsed;
						} else {
							PaletteSize = PaletteHelper.GetEntryCount((int)lIconHeader.BitmapInfo.biBitCount);
						}
						// The array may be longer than the number of entries read; the extra
						// entries keep their default zeroed values.
						int lPaletteLength = PaletteSize;
						if (lIconHeader.BitmapInfo.biBitCount <= 8) {
							// every index a pixel of this bit depth can hold must map to an entry
							lPaletteLength = Math.Max(PaletteSize, PaletteHelper.GetEntryCount((int)lIconHeader.BitmapInfo.biBitCount));
						}
						lIconHeader.Palette = new ImGearRGBQuad[lPaletteLength];
						// Each entry is stored as four bytes: blue, green, red, reserved.
						for (int i = 0; i < PaletteSize; i++) {
							lIconHeader.Palette[i].Blue = igStream.ReadByte();
							lIconHeader.Palette[i].Green = igStream.ReadByte();
							lIconHeader.Palette[i].Red = igStream.ReadByte();
							lIconHeader.Palette[i].Reserved = igStream.ReadByte();
						}
						if (lIconHeader.BitmapInfo.biBitCount == 1) {
							lIconHeader.Palette = new ImGearRGBQuad[2];
							if (lIconHeader.Palette[0].Red == lIconHeader.Palette[1].Red &&
								lIconHeader.Palette[0].Green == lIconHeader.Palette[1].Green &&
								lIconHeader.Palette[0].Blue == lIconHeader.Palette[1].Blue) {
								lIconHeader.Palette[0].Red = lIconHeader.Palette[0].Green = lIconHeader.Palette[0].Blue = 0;
								lIconHeader.Palette[1].Red = lIconHeader.Palette[1].Green = lIconHeader.Palette[1].Blue = 255;
							}
						}
						// 16-bit bitfield images (compression 3) carry three 32-bit channel masks
						// after the color table. Because of the enclosing condition, this step
						// runs for 16-bit images only when biClrUsed is positive. If any two masks
						// share a bit, the 5-6-5 layout replaces them.
						if (lIconHeader.BitmapInfo.biBitCount == 16 && lIconHeader.BitmapInfo.biCompression == 3) {
							lIconHeader.RedMask = (uint)igStream.ReadInt32();
							lIconHeader.GreenMask = (uint)igStream.ReadInt32();
							lIconHeader.BlueMask = (uint)igStream.ReadInt32();
							if ((lIconHeader.RedMask & lIconHeader.GreenMask) != 0 ||
								(lIconHeader.RedMask & lIconHeader.BlueMask) != 0 ||
								(lIconHeader.GreenMask & lIconHeader.BlueMask) != 0) {
								lIconHeader.RedMask = 0xF800;
								lIconHeader.GreenMask = 0x7E0;
								lIconHeader.BlueMask = 0x1F;
							}
						}
					}
				} else if (lIconHeader.BitmapInfo.biBitCount <= 8) {
					// read the palette in case of palette file
					// every index a pixel of this bit depth can hold must map to an entry
					int lPaletteLength = Math.Max((int)lIconHeader.DirectoryEntry.bColorCount,
						PaletteHelper.GetEntryCount((int)lIconHeader.BitmapInfo.biBitCount));
					// With a nonzero entry count, exactly bColorCount entries are read. For
					// example, a count byte of 255, which the signature check accepts, reads 255
					// entries, and the array grows to match.
					lIconHeader.Palette = new ImGearRGBQuad[lPaletteLength];
					for (int i = 0; i < lIconHeader.DirectoryEntry.bColorCount; i++) {
						lIconHeader.Palette[i].Blue = igStream.ReadByte();
						lIconHeader.Palette[i].Green = igStream.ReadByte();
						lIconHeader.Palette[i].Red = igStream.ReadByte();
						lIconHeader.Palette[i].Reserved = igStream.ReadByte();
					}
				}
			} else {
				// Reached when the page index is at or past the image count.
				ImGearException.ThrowError(ImGearErrorCodes.PAGE_NOT_PRESENT, "Required page not present in the file.");
			}
			return lIconHeader;
		}

		/// <summary>
		/// CheckIcoCurSignature calls this right after ReadDirectoryEntry, so the stream must sit
		/// at the entry's size field. Nonzero entry dimensions pass without further reads. A zero
		/// width or height (how entries store 256 or more pixels) leads to reading the size and
		/// offset, seeking to the bitmap header and requiring positive biWidth and biHeight there;
		/// the stream is then left inside that header.
		/// </summary>
		private bool HasValidDimensions(EndianStream Stream, IcoCurHeader UniqueHeader) {
			bool Result = UniqueHeader.DirectoryEntry.bHeight > 0 && UniqueHeader.DirectoryEntry.bWidth > 0;
			if (!Result) {
				Stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				UniqueHeader.DirectoryEntry.dwBytesInRes = (uint)Stream.ReadInt32();
				UniqueHeader.DirectoryEntry.dwImageOffset = (uint)Stream.ReadInt32();
				Stream.Seek(UniqueHeader.DirectoryEntry.dwImageOffset, IGSeekOrigin.BEGIN);
				UniqueHeader.BitmapInfo.biSize = Stream.ReadInt32();
				UniqueHeader.BitmapInfo.biWidth = Stream.ReadInt32();
				UniqueHeader.BitmapInfo.biHeight = Stream.ReadInt32();
				Result = UniqueHeader.BitmapInfo.biWidth > 0 && UniqueHeader.BitmapInfo.biHeight > 0;
			}
			return Result;
		}

		/// <summary>
		/// Returns true only when the stream has at least 16 bytes, the reserved field is 0, the
		/// type equals Id and at least one image is listed. The first entry must also have usable
		/// dimensions, a color count of 0, 2, 4, 8, 16 or 255, and a reserved byte of 0. No later
		/// entry is examined.
		/// </summary>
		public bool CheckIcoCurSignature(EndianStream Stream, IcoCurIDs Id) {
			bool Result = false;
			Stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			Stream.Seek(0, IGSeekOrigin.BEGIN);

			if (Stream.CheckLength(16)) {
				IcoCurHeader UniqueHeader = new IcoCurHeader();
				UniqueHeader.ReadHeaderCounts(Stream);
				UniqueHeader.ReadDirectoryEntry(Stream);

				// The && chain short-circuits, so HasValidDimensions, which can move the stream,
				// runs only after the header checks pass; the later tests use entry fields that
				// were already read.
				if (UniqueHeader.Reserved == 0 && UniqueHeader.ResourceType == (short)Id &&
					UniqueHeader.ImageCount > 0 && HasValidDimensions(Stream, UniqueHeader) &&
					(UniqueHeader.DirectoryEntry.bColorCount == 0 || UniqueHeader.DirectoryEntry.bColorCount == 2 ||
					UniqueHeader.DirectoryEntry.bColorCount == 8 || UniqueHeader.DirectoryEntry.bColorCount == 4 ||
					UniqueHeader.DirectoryEntry.bColorCount == 16 || UniqueHeader.DirectoryEntry.bColorCount == 255) &&
					UniqueHeader.DirectoryEntry.bResereved == 0) {
					Result = true;
				}
			}
			return Result;
		}

		public override bool
		CanBeDetected(EndianStream igStream) {
			// Detection looks for the ICO resource type only.
			return CheckIcoCurSignature(igStream, IcoCurIDs.ICO);
		}

		/// <summary>
		/// Rounds a row up to a 4-byte boundary. Example: width 10 at 24 bits is 240 bits; (240 +
		/// 31) &amp; ~31 gives 256 bits, so 32 bytes. At 1 bit, 41 &amp; ~31 gives 32 bits, so 4
		/// bytes.
		/// </summary>
		private static int AlignedRowSize(int width, int bitsPerPixel) {
			return ((width * bitsPerPixel + 31) & ~31) >> 3;
		}

		/// <summary>
		/// Moves both bit cursors forward by one pixel. Mask 1 walks the 1-bit AND mask from the
		/// high bit: 0x80, 0x40 … 0x01, then back to 0x80 with the byte index advanced. Mask 2
		/// walks the color row by bitsPerPixel: at 4 bits it goes 0xF0, then 0x0F, then the next
		/// byte; at 8 bits it stays 0xFF and moves to a new byte every pixel.
		/// </summary>
		private void AdvanceBitMasks(int bitsPerPixel, ref byte lByteMask1, ref int lMask1Shift, ref int lBitPos1,
			ref byte lByteMask2, ref int lMask2Shift, ref int lBitPos2) {
			lByteMask1 = (byte)(lByteMask1 >> 1);
			lMask1Shift = lMask1Shift - 1;
			if (lByteMask1 == 0) {
				lMask1Shift = 7;
				lBitPos1 = lBitPos1 + 1;
				lByteMask1 = (byte)(255 << lMask1Shift);
			}

			lByteMask2 = (byte)(lByteMask2 >> bitsPerPixel);
			lMask2Shift = lMask2Shift - bitsPerPixel;
			if (lByteMask2 == 0) {
				lMask2Shift = 8 - bitsPerPixel;
				lByteMask2 = (byte)(255 << lMask2Shift);
				lBitPos2 = lBitPos2 + 1;
			}
		}
        
		// Decodes the pixels of an image page
		public override void DecodePixels(
			ImGearRasterPage page,
			EndianStream stream,
			FormatInfoBase UniHdr) {
			IcoCurHeader Hdr = (IcoCurHeader)UniHdr;
			ImGearDIB dib = page.DIB;
			// The page size comes from CreatePage, so height is the icon height, not the doubled
			// biHeight.
			int height = dib.Height;
			int width = dib.Width;
			int i, j;
			// dibLineSize is the number of DIB channels per pixel, 4 for RGBA. A 24-bit source
			// pixel has one byte fewer, which colorLineSizeTmp holds.
			int dibLineSize = dib.ChannelCount;
			int bitsPerPixel = Hdr.BitmapInfo.biBitCount;
			int maskLineSize, colorLineSize;
			int colorLineSizeTmp = (Hdr.BitmapInfo.biBitCount == 24) ? dibLineSize - 1 : dibLineSize;
			IcoCurOptions options = (IcoCurOptions)GetOptions();

			maskLineSize = AlignedRowSize(width, 1);
			colorLineSize = AlignedRowSize(width, bitsPerPixel);

			byte[] pDIBRow;
			byte[] lMaskByte = new byte[maskLineSize];
			byte[] lColorByte = new byte[colorLineSize];

			// All color rows come first and the AND mask rows follow, so two positions are
			// tracked: lPosition for the next color row, and lMaskPosition starting colorLineSize
			// * height bytes later.
			int lPosition = (int)stream.Position;
			int lMaskPosition = lPosition + colorLineSize * height;

			// Rows are stored bottom-up, so the first stored row fills DIB row height - 1.
			for(i = height - 1; i >= 0; i--) {
				// The cursors restart on each row because every stored row begins on a 4-byte
				// boundary.
				int		lMask1Shift = 7;
				byte	lByteMask1 = (byte)(255 << lMask1Shift);	// initialization
				int		lBitPos1 = 0;

				int		lMask2Shift = 8 - bitsPerPixel;
				byte	lByteMask2 = (byte)(255 << lMask2Shift);	// initialization
				int		lBitPos2 = 0;

				ImGearArrayRef raster = dib.GetRaster(i);
				pDIBRow = (byte[])raster.Content;

				// Each row seeks into the color area and then into the mask area, and records
				// where each read stopped, so the two streams of rows interleave without losing
				// their place.
				stream.Seek(lPosition, IGSeekOrigin.BEGIN);
				lColorByte = stream.ReadBytes(colorLineSize);
				lPosition = (int)stream.Position;

				stream.Seek(lMaskPosition, IGSeekOrigin.BEGIN);
				lMaskByte = stream.ReadBytes(maskLineSize);
				lMaskPosition = (int)stream.Position;

				// This is the same condition CreatePage uses to build an RGBA page. Otherwise the
				// page is indexed, and each pixel gets a raw index byte and a raw mask bit.
				if (bitsPerPixel > 8 || options.ReadAsRGBA) {
					for (j = 0 ; j < width; j++) {
						// 32-bit pixels carry their own alpha, so neither the AND mask nor the
						// cursors are used here.
						if (Hdr.BitmapInfo.biBitCount > 24) {
							// 32-bit 
							pDIBRow[raster.Offset + j * dibLineSize +	0] = lColorByte[j * colorLineSizeTmp + 2];	// Blue
							pDIBRow[raster.Offset + j * dibLineSize +	1] = lColorByte[j * colorLineSizeTmp + 1];	// Green
							pDIBRow[raster.Offset + j * dibLineSize +	2] = lColorByte[j * colorLineSizeTmp + 0];	// Red
							pDIBRow[raster.Offset + j * dibLineSize +	3] = lColorByte[j * colorLineSizeTmp + 3];	// Alpha
						} else {
							if (Hdr.BitmapInfo.biBitCount == 24) {
								// 24-bit
								pDIBRow[raster.Offset + j * dibLineSize +	0] = lColorByte[j * colorLineSizeTmp + 2];	// Blue
								pDIBRow[raster.Offset + j * dibLineSize +	1] = lColorByte[j * colorLineSizeTmp + 1];	// Green
								pDIBRow[raster.Offset + j * dibLineSize +	2] = lColorByte[j * colorLineSizeTmp + 0];	// Red
								// For 24-bit sources, CreatePage makes alpha 1 bit deep, so a set
								// mask bit gives 0 and a clear bit gives 1.
								pDIBRow[raster.Offset + j * dibLineSize +	3] = (byte)(1 - ((lMaskByte[lBitPos1] & lByteMask1) >> lMask1Shift));	// Mask is an Alpha
							} else {
								// 1-, 4- or 8-bit
								pDIBRow[raster.Offset + j * dibLineSize +	0] = page.DIB.Palette[(byte)((lColorByte[lBitPos2] & lByteMask2) >> lMask2Shift)].Red;	// Color is an Index in palette
								pDIBRow[raster.Offset + j * dibLineSize +	1] = page.DIB.Palette[(byte)((lColorByte[lBitPos2] & lByteMask2) >> lMask2Shift)].Green;	// Color is an Index in palette
								pDIBRow[raster.Offset + j * dibLineSize +	2] = page.DIB.Palette[(byte)((lColorByte[lBitPos2] & lByteMask2) >> lMask2Shift)].Blue;	// Color is an Index in palette
								// Here alpha is a full byte: mask bit 0 gives 255 and mask bit 1
								// gives 0.
								pDIBRow[raster.Offset + j * dibLineSize +	3] = (byte)(255 - ((lMaskByte[lBitPos1] & lByteMask1) >> lMask1Shift) * 255);	// Mask is an Alpha
							}
							// Advanced after each 1-, 4-, 8- or 24-bit pixel, because both of
							// those paths read the AND mask bit by bit.
							AdvanceBitMasks(bitsPerPixel, ref lByteMask1, ref lMask1Shift, ref lBitPos1, ref lByteMask2, ref lMask2Shift, ref lBitPos2);
						}
					}
				} else {
					for (j = 0; j < width; j++) {
						// An indexed pixel takes two bytes in the row buffer: the color index,
						// then the mask bit.
						pDIBRow[raster.Offset + 2 * j]		= (byte)((lColorByte[lBitPos2] & lByteMask2) >> lMask2Shift);
						pDIBRow[raster.Offset + 2 * j + 1]	= (byte)((lMaskByte[lBitPos1] & lByteMask1) >> lMask1Shift);
						AdvanceBitMasks(bitsPerPixel, ref lByteMask1, ref lMask1Shift, ref lBitPos1, ref lByteMask2, ref lMask2Shift, ref lBitPos2);
					}
				}
			}

		}

        public override ImGearRasterPage
			CreatePage(FormatInfoBase formatHeader) {
			IcoCurHeader Hdr = (IcoCurHeader)formatHeader;
			ImGearRasterPage res = null;

			ImGearResolution lDisplayResolution = new ImGearResolution();
			lDisplayResolution.XDenominator = lDisplayResolution.YDenominator = 1;
			lDisplayResolution.XNumerator = lDisplayResolution.YNumerator = 0;
			lDisplayResolution.Units = ImGearResolutionUnits.INCHES;

			ImGearColorSpaceIDs lColorSpace;
			int[] lBitDepths;

			// Entry bytes give sizes up to 255. Larger sizes come from the bitmap header, whose
			// height counts both color and mask rows. Example: a 256x256 icon has entry bytes 0
			// and biHeight 512, which gives 256 by 256.
			int width = Hdr.DirectoryEntry.bWidth;
			int height = Hdr.DirectoryEntry.bHeight;
			// for 256*256 and higher size icons Width/Height cannot be stored in structure
			if (Hdr.BitmapInfo.biWidth > 255) {
				width = Hdr.BitmapInfo.biWidth;
			}
			if (Hdr.BitmapInfo.biHeight / 2 > 255) {
				height = Hdr.BitmapInfo.biHeight / 2;
			}

			// select correct RGB or MONO format
			IcoCurOptions options = (IcoCurOptions)GetOptions();
			// Must match the path choice in DecodePixels. 24-bit sources get a 1-bit alpha channel
			// for the AND mask; 32-bit sources, and indexed ones read as RGBA, get 8-bit alpha.
			if (Hdr.BitmapInfo.biBitCount > 8 || options.ReadAsRGBA) {
				// use RGB DIB for 24- and 32- bit icons
				lBitDepths = new int[] { 8, 8, 8, 8 };
				if (Hdr.BitmapInfo.biBitCount == 24) {
					lBitDepths[3] = 1;
				}
				lColorSpace = ImGearColorSpaceIDs.RGBA;
			} else {
				// use indexed DIB
				lBitDepths = new int[2];
				// Two channels of biBitCount bits each, matching the index and mask values
				// DecodePixels writes.
				lBitDepths[0] = lBitDepths[1] = Hdr.BitmapInfo.biBitCount;
				lColorSpace = ImGearColorSpaceIDs.Indexed;
			}

			res = new ImGearRasterPage(width, height, new ImGearColorSpace(lColorSpace), lBitDepths, false);
			res.DIB.ImageResolution = lDisplayResolution;

			// Attaches the tree DecodeHeader built when metadata reading was requested.
			res.Metadata.Child = Hdr.Metadata;

			return res;
		}
        
		private partial class IcoCurHeader : FormatInfoBase {
			public IcoCurHeader() {
				ImageCount = 0;
			}
			/// <summary>
			/// Reads the 6-byte file header; the stream must already be at offset 0.
			/// </summary>
			public void ReadHeaderCounts(EndianStream e) {
				Reserved = e.ReadInt16();
				ResourceType = e.ReadInt16();
				ImageCount = e.ReadInt16();
			}
			public void WriteHeaderCounts(EndianStream e) {
				e.WriteInt16(Reserved);
				e.WriteInt16(ResourceType);
				e.WriteInt16(ImageCount);
			}
			/// <summary>
			/// Reads 12 of the 16 entry bytes: four single bytes, then planes and bit count.
			/// </summary>
			public void ReadDirectoryEntry(EndianStream e) {
				DirectoryEntry.bWidth = (char)e.ReadByte();
				DirectoryEntry.bHeight = (char)e.ReadByte();
				DirectoryEntry.bColorCount = (char)e.ReadByte();
				DirectoryEntry.bResereved = (char)e.ReadByte();
				DirectoryEntry.wPlanes = e.ReadInt16();
				DirectoryEntry.wBitCount = e.ReadInt16();
				// the reading dwBytesInRes, dwImageOffset values should be made by callee
			}
			public void WriteDirectoryEntry(EndianStream e) {
				e.WriteByteValue((byte)DirectoryEntry.bWidth);
				e.WriteByteValue((byte)DirectoryEntry.bHeight);
				e.WriteByteValue((byte)DirectoryEntry.bColorCount);
				e.WriteByteValue((byte)DirectoryEntry.bResereved);
				e.WriteInt16(DirectoryEntry.wPlanes);
				e.WriteInt16(DirectoryEntry.wBitCount);
				// the writing dwBytesInRes, dwImageOffset values should be made by callee
			}
			/// <summary>
			/// Reads the 40-byte bitmap info header; running out of data raises
			/// INVALID_HEADER_FOR_FORMAT instead of EndOfStreamException.
			/// </summary>
			public void ReadBitmapInfoHeader(EndianStream e) {
				try {
					BitmapInfo.biSize = e.ReadInt32();
					BitmapInfo.biWidth = e.ReadInt32();
					BitmapInfo.biHeight = e.ReadInt32();
					BitmapInfo.biPlanes = e.ReadInt16();
					BitmapInfo.biBitCount = e.ReadInt16();
					BitmapInfo.biCompression = e.ReadInt32();
					BitmapInfo.biSizeImage = e.ReadInt32();
					BitmapInfo.biXPelsPerMeter = e.ReadInt32();
					BitmapInfo.biYPelsPerMeter = e.ReadInt32();
					BitmapInfo.biClrUsed = e.ReadInt32();
					BitmapInfo.biClrImportant = e.ReadInt32();
				}
				catch (EndOfStreamException) {
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "ICO header read failed.");
				}
			}
			/// <summary>
			/// Writes the 40 bytes in the same order ReadBitmapInfoHeader reads them.
			/// </summary>
			public void WriteBitmapInfoHeader(EndianStream e) {
				e.WriteInt32(BitmapInfo.biSize);
				e.WriteInt32(BitmapInfo.biWidth);
				e.WriteInt32(BitmapInfo.biHeight);
				e.WriteInt16(BitmapInfo.biPlanes);
				e.WriteInt16(BitmapInfo.biBitCount);
				e.WriteInt32(BitmapInfo.biCompression);
				e.WriteInt32(BitmapInfo.biSizeImage);
				e.WriteInt32(BitmapInfo.biXPelsPerMeter);
				e.WriteInt32(BitmapInfo.biYPelsPerMeter);
				e.WriteInt32(BitmapInfo.biClrUsed);
				e.WriteInt32(BitmapInfo.biClrImportant);
			}
			public override ImGearCompressions CommonCompression { get { return ImGearCompressions.NONE; } }
		}

		public partial class IcoCurOptions : FormatOptions {
			public IcoCurOptions() {
			}
		}

		public partial class IcoCurDocument : PageCollectionBase {
			public IcoCurDocument() {
				iconDirectory = new IcoCurHeader();
			}
			/// <summary>
			/// Collects each page's absolute image offset. Each entry is found by seeking to 6 + i
			/// * 16, so the position left by earlier reads does not matter. iconDirectory is reused
			/// for every entry, so its DirectoryEntry ends up holding the last entry's values.
			/// </summary>
			public void Read(EndianStream stream) {
				stream.Seek(0, IGSeekOrigin.BEGIN);
				stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				iconDirectory.ReadHeaderCounts(stream);
				pageOffsets = new int[iconDirectory.ImageCount];

				// get icon Offsets 
				long lPageSize;
				for (int i = 0; i < iconDirectory.ImageCount; i++) {
					// directory entries follow the 6-byte header, 16 bytes each
					lPageSize = 6 + i * 16;
					stream.Seek(lPageSize, IGSeekOrigin.BEGIN);
					iconDirectory.ReadDirectoryEntry(stream);
					iconDirectory.DirectoryEntry.dwBytesInRes = (uint)stream.ReadInt32();
					iconDirectory.DirectoryEntry.dwImageOffset = (uint)stream.ReadInt32();
					pageOffsets[i] = (int)iconDirectory.DirectoryEntry.dwImageOffset;
				}
			}
			public void GetMetadata() {
				// Builds only the icon subtree (tag 2, with type and count leaves); per-image
				// bitmap fields come from BuildMetadata in DecodeHeader.
				Metadata = new ImGearMetadataTree(ImGearMetadataFormats.BMP, 26);

				ImGearMetadataTree lTreeIcon = new ImGearMetadataTree(ImGearMetadataFormats.BMP, 2);
				lTreeIcon.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, 3, iconDirectory.ResourceType, ImGearNativeDataTypes.INT16, true));
				lTreeIcon.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BMP, 4, iconDirectory.ImageCount, ImGearNativeDataTypes.INT16, true));

				Metadata.Children.Add(lTreeIcon);
			}		
			public void Write(EndianStream stream) { }
		}
	}
}
