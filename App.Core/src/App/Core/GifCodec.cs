/*
 * Reads and writes GIF images for a paged raster framework. Detection checks the six-byte
 * signature, while page counting and the document header walk the block structure through
 * GifPageIndex and rewind the stream. DecodeHeader scans from the file start to the requested
 * frame, collecting only the extensions just before it, reads the frame's image descriptor and
 * chooses a local, global or built-in palette. DecodePixels continues from that exact stream
 * position, unpacks the LZW data row by row with GIF interlacing, and gathers the extensions after
 * the image as metadata. CreatePageData turns the metadata tree back into extension objects, and
 * the Write methods emit the block layouts that the Read and Skip methods parse.
 */
using System;
using App.Metadata;
using System.Collections;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using TiffCodecs;

namespace App.Core
{
    internal partial class GifCodec : Codecs.RasterFormatBase
	{
		// gif file has 87a - which is original and 89a - which is enhanced format.
		public GifCodec()
        {
            // Tag and save-option registration run for each new instance, before any decode or
            // encode call on it.
            this.RegisterMetadataTags();
            this.RegisterSaveOptions();
        }

		/// <summary>
		/// Accepts only GIF87a or GIF89a. The six signature bytes are consumed here and the stream
		/// is not rewound.
		/// </summary>
		public override bool CanBeDetected(EndianStream stream)
		{
            bool	retVal = false;
            stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			// Streams shorter than six bytes are rejected without reading anything.
			if (stream.CheckLength(6)) 
			{
				byte[] header = stream.ReadBytes(6);
				if (//// must be "GIFxxx" format
					(header[0] == (byte) 'G') && 
					(header[1] == (byte) 'I') && 
					(header[2] == (byte) 'F') && 
					(header[3] == (byte) '8') &&
					//// version is 87 or 89. 
					((header[4] == (byte) '7') || (header[4] == (byte) '9')) &&
					//// letter is 'a'.
					(header[5] == (byte) 'a') 
					) 
				{
                    retVal = true;
				}
			}
			return retVal;
		}

		/// <summary>
		/// The stream must be at the GIF signature, because the walk reads the header from the
		/// current position. The position is put back afterwards.
		/// </summary>
		public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
		{
            // GIF multi-byte fields are little-endian, so width, height and delay values are read
            // correctly only with this byte order set.
            stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			long startPos = stream.Position;
			GifPageIndex fileDesc = new GifPageIndex();
            fileDesc.ReadStructure(stream);
            int pages = fileDesc.PageCount;
			stream.Seek(startPos, IGSeekOrigin.BEGIN);
            return pages;
		}

		/// <summary>
		/// Returns the bytes needed for w pixels of bpp bits, rounded up to a whole byte. For
		/// example, w = 10 and bpp = 1 gives (10 + 7) &amp; ~7 = 16 bits, and 16 &gt;&gt; 3 = 2
		/// bytes.
		/// </summary>
		private static int RowBytes(int w, int bpp)
		{
			return ((w * bpp + 7) & ~7) >> 3;
		}

        /// <summary>
        /// Builds an empty page sized by the image descriptor. It has one sample of the header's
        /// bit depth in an RGB color space, a zero-over-one centimetre resolution, an optional
        /// transparent color, and the header's metadata tree as the page's metadata child.
        /// </summary>
        public override ImGearRasterPage CreatePage(Codecs.FormatInfoBase header)
		{
            GifHeader THeader = (GifHeader) header;

            ImGearColorSpace colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
            ImGearResolution res = new ImGearResolution();
            int[] bitsPerSample = new int[1] { THeader.bpp };
            ImGearRasterPage page = new ImGearRasterPage(THeader.dispDesc.Width, THeader.dispDesc.Height, colorSpace, bitsPerSample, true);
			res.Units			= ImGearResolutionUnits.CENTIMETERS;
			res.XNumerator		= res.YNumerator	= 0;
			res.XDenominator	= res.YDenominator	= 1;
			// Transparency needs a palette and the control extension's transparency flag, and the
			// index must fall inside the palette. For example, with four palette entries an index
			// of 5 leaves the page without transparency.
			if (THeader.Palette != null && THeader.HasTransparedColor) 
			{
				if (THeader.ctrlExt.ColorIndex < THeader.Palette.Length) 
				{
                    // The transparent color is given as that palette entry's RGB value, not as the
                    // index.
                    page.Transparency = new ImGearTransparency(THeader.Palette[THeader.ctrlExt.ColorIndex].Red,
                        THeader.Palette[THeader.ctrlExt.ColorIndex].Green,
                        THeader.Palette[THeader.ctrlExt.ColorIndex].Blue);
				};
			}
            page.DIB.ImageResolution	= res;
            page.Metadata.Child			= THeader.Metadata;
			return page;
		}

        /// <summary>
        /// Always rescans from the file start, so pageNum is a zero-based count of image
        /// descriptors. Only the extensions lying between the previous image and the requested one
        /// are parsed, into metadata when requested. The stream is left exactly where DecodePixels
        /// begins reading.
        /// </summary>
        public override Codecs.FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, 
            bool readMetaData, Codecs.FormatOptions frmtOptions)
		{
            stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			stream.Seek(0, IGSeekOrigin.BEGIN);
			GifHeader Header = ReadHeader(stream);
            GifFormatOptions tOpts = (GifFormatOptions) frmtOptions;
			if (readMetaData)
            {
                // Root tree tagged 5; CreatePageData later recognizes GIF page metadata by this
                // format and tag.
                Header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 5);
            }
			// Reset so that a control extension is reported only if one is found before this
			// frame.
			Header.hasCtrlExt = false;
            // Collects, in stream order, the objects read from extensions that belong to the
            // requested frame.
            ArrayList items = new ArrayList();
			bool	exit		= false;
			uint	frameNumb	= 0;
			while (!exit)
			{
                byte imgBlockID = stream.ReadByte();
				if (imgBlockID == (byte) ';')  /// Terminator
					break;
				if (imgBlockID == (byte) ',') 
				{
					// The post-increment compares the number of images seen so far. For pageNum 1,
					// the first ',' gives 0 and is skipped, and the second gives 1 and ends the
					// loop right after its ',' byte.
					if (frameNumb++ == pageNum)
					{
						exit = true;
					}
					else 
					{	// Fetch to end of the frame
                        // Skipping an image needs the descriptor, the local color table, one LZW
                        // code-size byte and the data sub-blocks.
                        SkipImageDescriptor(stream);
						stream.Seek(1, IGSeekOrigin.CURRENT);
                        SkipSubBlocks(stream);
					}
				}
				else if (imgBlockID == (byte)'!') 
				{	// Start of an extension block
					// Unknown labels are reported as errors; the four known ones are either parsed
					// or skipped below.
					byte BlockLabel = stream.ReadByte();
					switch(BlockLabel) 
					{
                        case 0x01:      // Plain text extension
                        case 0xF9:      // Graphic control extension
                        case 0xFE:      // Comment extension
                        case 0xFF:      // Application extension
                            break;
                        default:
                            ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Invalid block label.", BlockLabel);
                            break;
                    }
					// frameNumb equals pageNum only after exactly pageNum images have been passed,
					// so only extensions directly before the requested image are parsed. For
					// pageNum 0, those are the extensions before the first image.
					if (frameNumb == pageNum) 
					{
                        ReadExtension(stream, Header.Metadata, items, BlockLabel, readMetaData);
					}
					else 
					{
                        SkipExtension(stream, BlockLabel);
					};
				}
				else
					ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Invalid block identifier.", imgBlockID);
			}
			// The loop stopped right after the requested ',' byte, so the descriptor fields
			// follow. Reading them may replace bpp with the local table's size.
			ReadImageDescriptor(stream, Header);
			if (readMetaData)
			{
                // Adds the image descriptor subtree and, when the local flag is set and bytes were
                // read, the local color table as a raw leaf tagged 64, both under the root.
                Header.AddImageMetadata(Header.Metadata);
                if ((Header.dispDesc.Packed & 0x80) == 0x80 && Header.dispDesc.RGB != null)
                {
                    Header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 64,
                            Header.dispDesc.RGB, ImGearNativeDataTypes.RAW_DATA, true));
                }
			}
            // Palette precedence is the frame's local table, then the global table, then a
            // built-in palette chosen by bit depth.
            byte[] psPalette = null;
            // we may want to load local palette data.
            if ((Header.dispDesc.Packed & 0x80) == 0x80)
            {
                psPalette = Header.dispDesc.RGB;
            }
			// Look for global color map.
			else if ((Header.desc.Packed & 0x80) == 0x80) 
			{
                psPalette = Header.desc.RGB;
			}
			else
			{
				// Here bpp comes from the global size bits, because ReadImageDescriptor changes it
				// only when a local table exists. 1 bit uses the two-triple table, 2 to 4 bits the
				// sixteen-triple table, and 5 to 8 bits the 256-triple table.
				switch (Header.bpp)     // load default palettes.
				{
					case 1:
						psPalette = CGA_palette;
						break;
					case 2:
					case 3:
					case 4:
						psPalette = EGA_palette;
						break;
					case 5:
                    case 6:
                    case 7:
					case 8:
						psPalette = VGA_palette;
						break;
					default:
                        /// Default is no colortable
						break;
				}
			}
            // Only the first graphic control extension before the frame is kept, and it drives
            // transparency in CreatePage.
            foreach (object obj in items)
			{
                if (obj is GifGraphicControlExtension)
				{
                    Header.hasCtrlExt = true;
                    Header.ctrlExt = (GifGraphicControlExtension) obj;
					break;
				}
			}
            if (psPalette != null)
            {
                // When the source holds fewer triples than the palette has entries, only those are
                // copied and the rest keep their initial values. For example, a 6-byte source
                // fills just 2 entries.
                int colorCount = PaletteHelper.GetEntryCount(Header.bpp);
                Header.Palette = new ImGearRGBQuad[colorCount];
                int available = Math.Min(colorCount, psPalette.Length / 3);
                for (int i = 0; i < available; i++)
                {
                    int pos = i * 3;
                    Header.Palette[i].Red = psPalette[pos];
                    Header.Palette[i].Green = psPalette[pos + 1];
                    Header.Palette[i].Blue = psPalette[pos + 2];
                }
            }

			return Header;
		}
        /// <summary>
        /// Expects the stream exactly where DecodeHeader stopped: at the LZW minimum code size,
        /// followed by the data sub-blocks. Pixels are written into the page's DIB. When the header
        /// has a metadata tree, the extensions after the image are read into it as well.
        /// </summary>
        public override void DecodePixels(ImGearRasterPage page, EndianStream stream,	Codecs.FormatInfoBase header)
		{
			ImGearDIB	pGearDIB	= page.DIB;
            GifHeader THeader = (GifHeader) header;
			// This byte is the LZW minimum code size that seeds the decoder, not the page bit
			// depth.
			int		bpp			= stream.ReadByte();
			LzwDecoder	dec			= new LzwDecoder(bpp, true);

            // Sub-block payloads are joined in one temporary stream so the decoder sees continuous
            // LZW data. The loop ends at the zero-length terminator, which it consumes.
            EndianStream wholeData = EndianStream.CreateTempStream();
			byte nbytes = stream.ReadByte();

			while (nbytes > 0)
			{
                byte[] tempData = stream.ReadBytes(nbytes);
				wholeData.WriteBytes(tempData);
                tempData = null;
				nbytes = stream.ReadByte();
			}
			wholeData.Seek(0, IGSeekOrigin.BEGIN);
			// The decoded buffer is read as one byte per pixel, row after row, so row h starts at
			// Width * h.
			byte[] tempImage = dec.Decode(wholeData, 0);
            // Bit 6 of the image descriptor's packed byte marks interlaced storage.
            bool iter = (THeader.dispDesc.Packed & 0x40) == 0x40;
			// rasterWidth, rasterBits and shifted are used only by the one-bit path.
			int rasterWidth		= RowBytes(pGearDIB.Width,1);
			byte[]	rasterBits	= new byte[ rasterWidth ];
			int[] shifted	= PixelStorage.CreateRowBuffer(pGearDIB.Width);
			
			// Interlace state; starting at -8 with step 8 makes the first row land on 0.
			int pass = 0;  int pitch = -8; int step = 8; 
			for (int h = 0; h < pGearDIB.Height; h++)
			{
                int offset = pGearDIB.Width * h;
				if (iter)
                {
					// Interlaced rows arrive in four passes: every 8th row from 0, every 8th from
					// 4, every 4th from 2, then every 2nd from 1. When a pass runs past the last
					// row, the next pass begins. For a height of 10, the target rows are 0, 8, 4,
					// 2, 6, 1, 3, 5, 7, 9.
					pitch += step;
					while(pitch >= pGearDIB.Height)
					{
                        switch (++pass)
						{
							case 1: pitch = 4; step = 8; break;
							case 2: pitch = 2; step = 4; break;
							case 3: pitch = 1; step = 2; break;
						}
				     }
                }
                else
                {
                    // Without interlacing, decoded row h goes to row h.
                    pitch = h;
                }
				// One-bit pages keep their rows as runs in a run-length DIB. The row's bytes are
				// first packed into bits, then stored through the row runs at the target row.
				if (pGearDIB.BitDepth == 1) 
				{
                    RunLengthDib bitDIB = (RunLengthDib) page.DIB;
                    TiffCodecs.PixelConverter.PackBits(tempImage, offset, rasterBits, rasterWidth, pGearDIB.Width);
                    PixelStorage.a(rasterBits, 0, shifted, pGearDIB.Width);
					bitDIB.RowRuns[pitch] = PixelStorage.PackRow(shifted);
				} 
				else 
				{					
                    ImGearArrayRef iref = pGearDIB.GetRaster(pitch);
					// Counts the bytes left in the decoded buffer from this row's start. A short
					// final row is copied partially; when nothing remains, a warning is raised and
					// the later rows are left untouched.
					int copyLength = tempImage.Length - offset;
					if (copyLength > 0)
                    {
                        Array.Copy(tempImage, offset, (byte[])iref.Content, iref.Offset, Math.Min(pGearDIB.Width, copyLength));
                    }
					else
					{
                        ImGearWarning.Warning(ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Premature end of GIF data stream.");
						break;
					}
				};
			}

			// Decode Metadata
			if (THeader.Metadata != null)
			{
                // Extensions after the image data are gathered under a tree tagged 4095, which
                // CreatePageData later turns into raster extensions.
                ArrayList metaItems = new ArrayList();
				ImGearMetadataTree metaTree = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 4095);
                try
                {
                    // Reading stops at the trailer, at the next image descriptor, or at any other
                    // byte that is not an extension; that byte has already been consumed when the
                    // loop ends.
                    for (; ; )
                    {
                        byte imgBlockID = stream.ReadByte();
                        // End of block
                        if (imgBlockID == (byte)';') break;
                        // Another Image descriptor
                        if (imgBlockID == (byte)',') break;
                        if (imgBlockID == (byte)'!')
                        {
                            byte BlockLabel = stream.ReadByte();
                            switch (BlockLabel)
                            {
                                case 0x01:      // Plain text extension
                                case 0xF9:      // Graphic control extension
                                case 0xFE:      // Comment extension
                                case 0xFF:      // Application extension
                                    break;
                                default:
                                    ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Invalid block label.", BlockLabel);
                                    break;
                            }
                            ReadExtension(stream, metaTree, metaItems, BlockLabel, true);
                        }
                        else break;
                    }
                }
                catch (System.IO.EndOfStreamException)
                {
                    // Running out of data here is only a warning, and extensions read before the
                    // end are kept.
                    ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "Unexpected end of file while reading GIF metadata.");
                }
                // The 4095 tree is attached only when at least one extension was found.
                if (metaTree.Children.Count > 0)
                {
                    THeader.Metadata.Children.Add(metaTree);
                }
			}
		}

        /// <summary>
        /// Reads the signature, version and logical screen descriptor, plus the global color table
        /// when bit 7 of the packed byte is set; the stream must be at the file start. bpp is the
        /// size field plus one, so it lies between 1 and 8.
        /// </summary>
        private static GifHeader ReadHeader(EndianStream stream)
        {
            GifHeader outHeader = new GifHeader();
            outHeader.header = stream.ReadBytes(3);
            outHeader.version = stream.ReadBytes(3);
            // Sixteen-bit fields are read as signed and cast back, so values above 32767 keep
            // their unsigned meaning.
            outHeader.desc.Width = (ushort)stream.ReadInt16();
            outHeader.desc.Height = (ushort)stream.ReadInt16();
            outHeader.desc.Packed = stream.ReadByte();
            outHeader.desc.BgrColor = stream.ReadByte();
            outHeader.desc.AspectRatio = stream.ReadByte();
            outHeader.bpp = (byte) ((outHeader.desc.Packed & 7) + 1);

            if ((outHeader.desc.Packed & 0x80) == 0x80)
            {
                if (outHeader.bpp == 0)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Invalid bit depth.", outHeader.bpp);
                }
                // The table holds 2^bpp RGB triples: Packed 0xF7 gives bpp 8 and 3 * 256 = 768
                // bytes.
                Int32 color_count = 3 * (1 << outHeader.bpp);
                outHeader.desc.RGB = stream.ReadBytes(color_count);
            }
			return outHeader;
        }

        /// <summary>
        /// Must be called right after the ',' byte. Skips left, top, width and height (8 bytes),
        /// reads the packed byte, then skips any local color table.
        /// </summary>
        private static void SkipImageDescriptor(EndianStream stream)
        {
            stream.Seek(8, IGSeekOrigin.CURRENT);

            // Check out whether the imageblock's color TABLE exists
            byte locFlag = stream.ReadByte();
            if ((locFlag & 0x80) == 0x80) 
            {
                // Addition binds tighter than the shift, so this is 3 * 2^((locFlag & 7) + 1); for
                // example, locFlag 0x82 gives 3 * 8 = 24 bytes.
                long tabSize = 3 * (1 << (locFlag & 7) + 1);
                stream.Seek(tabSize, IGSeekOrigin.CURRENT);    // the colortable of THAT image data has such size
            }
        }

        /// <summary>
        /// Skips a chain of length-prefixed sub-blocks up to and including the zero-length
        /// terminator.
        /// </summary>
        private static void SkipSubBlocks(EndianStream stream)
		{
            // Skip a GIF block
			byte	byteCount = stream.ReadByte();
			while (byteCount != 0)
			{
				stream.Seek(byteCount, IGSeekOrigin.CURRENT);
				try
				{
					byteCount = stream.ReadByte();
				}
				catch (EndOfStreamException)
				{
                    // Raises the warning, then rethrows the exception so that GifPageIndex can
                    // stop at a truncated frame.
                    ImGearWarning.Warning(ImGearErrorCodes.INVALID_COMPRESSED_DATA,
                                             "Premature end of GIF data stream.");
                    throw;
				}
			}
		}
        /// <summary>
        /// Moves past an extension whose label has already been read; for a label not listed here,
        /// the stream is left where it is.
        /// </summary>
        private static void SkipExtension(EndianStream stream, byte ExtensionCode)
        {
            switch (ExtensionCode)
            {
                case 0xF9:      // Graphic control extension
                    SkipControlExtension(stream);
                    return;
                case 0x01:      // Plain text extension
                    SkipTextExtension(stream);
                    return;
                case 0xFE:      // Comment extension
                    SkipCommentExtension(stream);
                    return;
                case 0xFF:      // Application extension
                    SkipApplicationExtension(stream);
                    return;
            }
        }
        /// <summary>
        /// After its label, a graphic control extension is a fixed 6 bytes: block size, packed
        /// byte, 2-byte delay, color index and terminator.
        /// </summary>
        private static void SkipControlExtension(EndianStream stream)
        {
            stream.Seek(6, IGSeekOrigin.CURRENT);
        }

        /// <summary>
        /// The 13 bytes cover the block size byte and the 12-byte text grid header that come before
        /// the text sub-blocks.
        /// </summary>
        private static void SkipTextExtension(EndianStream stream)
        {
            try
            {
                stream.Seek(13, IGSeekOrigin.CURRENT);
                SkipSubBlocks(stream);
            }
            catch
            {
                SkipSubBlocks(stream);
            }
        }

        /// <summary>
        /// A comment extension consists of sub-blocks only.
        /// </summary>
        private static void SkipCommentExtension(EndianStream stream)
        {
            SkipSubBlocks(stream);
        }

        /// <summary>
        /// The leading size byte gives the length of the identifier and authentication code, which
        /// are skipped before the data sub-blocks.
        /// </summary>
        private static void SkipApplicationExtension(EndianStream stream)
        {
            byte Len = stream.ReadByte();
            stream.Seek(Len, IGSeekOrigin.CURRENT);
            SkipSubBlocks(stream);
        }

        /// <summary>
        /// Parses one extension, whose label was already read, into an object and appends it to
        /// items, adding metadata to tree only when readMetaData is set. Items keep stream order,
        /// which DecodeHeader relies on when it picks the first control extension.
        /// </summary>
        private void ReadExtension(EndianStream stream, ImGearMetadataTree tree, ArrayList items, byte blockLabel, bool readMetaData)
        {
            object item = null;
            switch (blockLabel)
            {
                case 0xF9:      // Graphic control extension
                    item = this.ReadControlExtension(stream, tree, readMetaData);
                    break;
                case 0x01:      // Plain text extension
                    item = this.ReadTextExtension(stream, tree, readMetaData);
                    break;
                case 0xFE:      // Comment extension
                    item = this.ReadCommentExtension(stream, tree, readMetaData);
                    break;
                case 0xFF:      // Application extension
                    item = this.ReadApplicationExtension(stream, tree, readMetaData);
                    break;
            }
            items.Add(item);
        }

        /// <summary>
        /// The leading block size byte is read and ignored, since the layout is taken as fixed; a
        /// nonzero terminator is reported as an error.
        /// </summary>
        private object ReadControlExtension(EndianStream stream, ImGearMetadataTree tree, bool readMetaData)
        {
            GifGraphicControlExtension ext = new GifGraphicControlExtension();
            stream.ReadByte();
            ext.Packed = stream.ReadByte();
            ext.DelayTime = (ushort)stream.ReadInt16();
            ext.ColorIndex = stream.ReadByte();
            byte terminator = stream.ReadByte();
            if (terminator != 0)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS);
            }
            if (readMetaData)
            {
                ImGearMetadataTree ctrlTree = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 249);
                tree.Children.Add(ctrlTree);
                ImGearMetadataTree packedTree = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 3985);
                ctrlTree.Children.Add(packedTree);
                // The packed byte splits into the disposal method (bits 2..4), the user input flag
                // (bit 1) and the transparency flag (bit 0). For example, Packed 0x09 gives
                // disposal 2, false and true.
                byte disposal = (byte) ((ext.Packed >> 2) & 7);
                packedTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 3986,
                    disposal, ImGearNativeDataTypes.UINT8, false));
                bool flag = (ext.Packed & 2) == 2;
                packedTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 3987,
                    flag, ImGearNativeDataTypes.BOOL, false));
                flag = (ext.Packed & 1) == 1;
                packedTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 3988,
                    flag, ImGearNativeDataTypes.BOOL, false));
                // These leaves carry the delay and color index that LoadControlExtension reads
                // back under tags 3989 and 3990.
                ctrlTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 3989,
                    ext.DelayTime, ImGearNativeDataTypes.UINT16, false));
                ctrlTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 3990,
                    ext.ColorIndex, ImGearNativeDataTypes.UINT8, false));
            }
            return ext;
        }

        /// <summary>
        /// Reads the plain text header after its ignored size byte, then the text sub-blocks. In
        /// metadata, the text is stored as a string tagged 25, next to the grid and cell fields
        /// tagged 17 to 24.
        /// </summary>
        private object ReadTextExtension(EndianStream stream, ImGearMetadataTree tree, bool readMetaData)
        {
            AT_GIF_TEXT_EXT ext = new AT_GIF_TEXT_EXT();
            stream.ReadByte();
            ext.TextGridLeft = (ushort)stream.ReadInt16();
            ext.TextGridTop = (ushort)stream.ReadInt16();
            ext.TextGridWidth = (ushort)stream.ReadInt16();
            ext.TextGridHeight = (ushort)stream.ReadInt16();
            ext.CellWidth = stream.ReadByte();
            ext.CellHeight = stream.ReadByte();
            ext.TextFgColorIndex = stream.ReadByte();
            ext.TextBgColorIndex = stream.ReadByte();
            ext.Data = ReadSubBlocks(stream);
            if (readMetaData)
            {
                ImGearMetadataTree textTree = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 1);
                tree.Children.Add(textTree);
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 17,
                    ext.TextGridLeft, ImGearNativeDataTypes.UINT16, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 18,
                    ext.TextGridTop, ImGearNativeDataTypes.UINT16, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 19,
                    ext.TextGridWidth, ImGearNativeDataTypes.UINT16, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 20,
                    ext.TextGridHeight, ImGearNativeDataTypes.UINT16, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 21,
                    ext.CellWidth, ImGearNativeDataTypes.UINT8, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 22,
                    ext.CellHeight, ImGearNativeDataTypes.UINT8, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 23,
                    ext.TextFgColorIndex, ImGearNativeDataTypes.UINT8, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 24,
                    ext.TextBgColorIndex, ImGearNativeDataTypes.UINT8, false));
                textTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 25,
                    TextCodec.GetDefaultString(ext.Data.Length, ext.Data, 0), ImGearNativeDataTypes.STRING, false));
            }
            return ext;
        }

        /// <summary>
        /// The comment becomes a single string leaf tagged 254 placed directly in the given tree,
        /// not in a subtree, which is the form CreatePageData looks for.
        /// </summary>
        private object ReadCommentExtension(EndianStream stream, ImGearMetadataTree tree, bool readMetaData)
        {
            AT_GIF_COMM_EXT ext = new AT_GIF_COMM_EXT();
            ext.Data = ReadSubBlocks(stream);
            if (readMetaData)
            {
                tree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 254,
                    TextCodec.GetDefaultString(ext.Data.Length, ext.Data, 0), ImGearNativeDataTypes.STRING, false));
            }
            return ext;
        }

        private object ReadApplicationExtension(EndianStream stream, ImGearMetadataTree tree, bool readMetaData)
        {
            AT_GIF_APPL_EXT ext = new AT_GIF_APPL_EXT();
            byte Len = stream.ReadByte();
            // The size byte must cover at least the 8-byte identifier. Whatever follows the
            // identifier inside the block is taken as the authentication code, so a size of 11
            // gives 3 bytes.
            if (Len < 8)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Invalid block size.", Len);
            }
            ext.Identifier = stream.ReadBytes(8);
            ext.AuthentCode = stream.ReadBytes(Len - 8);
            ext.Data = ReadSubBlocks(stream);
            if (readMetaData)
            {
                ImGearMetadataTree applTree = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 255);
                tree.Children.Add(applTree);
                applTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 4081,
                    TextCodec.GetDefaultString(ext.Identifier.Length, ext.Identifier, 0), ImGearNativeDataTypes.STRING, false));
                // The authentication code is stored as a byte array, which
                // LoadApplicationExtension casts back to byte[].
                applTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 4082,
                    ext.AuthentCode, ImGearNativeDataTypes.UINT8, false));
                applTree.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 4083,
                    ext.Data, ImGearNativeDataTypes.RAW_DATA, false));
            }
            return ext;
        }

        /// <summary>
        /// Joins the payloads of consecutive sub-blocks into one array, consuming the zero
        /// terminator; a lone terminator yields no payload bytes.
        /// </summary>
        private byte[] ReadSubBlocks(EndianStream stream)
        {
            byte[] retVal = null;
            EndianStream tempStream = EndianStream.CreateTempStream();
            byte blockSize = 0;
            while ((blockSize = stream.ReadByte()) > 0)
            {
                byte[] temp = stream.ReadBytes(blockSize);
                tempStream.WriteBytes(temp);
            }
            // The write position equals the number of bytes collected, which are then read back
            // from the start.
            int totalSize = (int) tempStream.Position;
            tempStream.Seek(0, IGSeekOrigin.BEGIN);
            retVal = tempStream.ReadBytes(totalSize);
            return retVal;
        }

		/// <summary>
		/// Reads the descriptor fields that follow the ',' byte. When bit 7 is set, bpp is replaced
		/// by the local size field plus one and the local color table is read; otherwise bpp keeps
		/// the global value from ReadHeader.
		/// </summary>
		private void ReadImageDescriptor(EndianStream stream, GifHeader gifHeader)
		{
            gifHeader.dispDesc.Left = (UInt16)stream.ReadInt16();
            gifHeader.dispDesc.Top = (UInt16)stream.ReadInt16();
            gifHeader.dispDesc.Width = (UInt16)stream.ReadInt16();
            gifHeader.dispDesc.Height = (UInt16)stream.ReadInt16();
            gifHeader.dispDesc.Packed = stream.ReadByte();
            if ((gifHeader.dispDesc.Packed & 0x80) == 0x80)
            {
                gifHeader.bpp = (byte)((gifHeader.dispDesc.Packed & 7) + 1);
                if (gifHeader.bpp == 0)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Invalid bit depth.", gifHeader.bpp);
                }
                int color_count = 3 * (1 << gifHeader.bpp);
                gifHeader.dispDesc.RGB = stream.ReadBytes(color_count);
            }
        }

        /// <summary>
        /// Unlike GetPageCount, this neither sets the byte order nor restores the stream position.
        /// </summary>
        public Int32 CountPages(EndianStream stream)
        {
            GifPageIndex init = new GifPageIndex();
            init.ReadStructure(stream);
            return init.PageCount;
        }

        /// <summary>
        /// Builds the page index from the current position, which must be the signature, then
        /// rewinds the stream so later reads start from the same place.
        /// </summary>
        public override Codecs.PageCollectionBase DecodeDocumentHeader(EndianStream stream, 
            bool readMetaData, Codecs.FormatOptions frmtOptions)
        {
            stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
            long startPos = stream.Position;
            GifPageIndex init = new GifPageIndex();
            init.ReadStructure(stream);
            init.Initialize();
            stream.Seek(startPos, IGSeekOrigin.BEGIN);
            return init;
        }

        /// <summary>
        /// Rebuilds extension objects from a page's metadata when its child is the GIF root tagged
        /// 5 that DecodeHeader creates. Extensions from before the image go to Extensions, and
        /// those in the 4095 subtree go to RasterExtensions; FillImageData then completes the
        /// record.
        /// </summary>
        private GifPageData CreatePageData(ImGearRasterPage page, Codecs.ConversionResult convertInfo)
        {
            GifPageData pageData = new GifPageData();
            ImGearMetadataNode root = page.Metadata != null ? page.Metadata.Child : null;
            if (root != null && root is ImGearMetadataTree)
            {
                ImGearMetadataTree tree = (ImGearMetadataTree) root;
                if (tree.Format == ImGearMetadataFormats.ImGearGIF && tree.Tag == 5)
                {
                    // A node of another format, or a leaf with null data, ends the scan of all
                    // remaining children, not just that node.
                    foreach (ImGearMetadataNode node in tree.Children)
                    {
                        if (node.Format != ImGearMetadataFormats.ImGearGIF)
                        {
                            break;
                        }
                        if (node is ImGearMetadataLeaf)
                        {
                            ImGearMetadataLeaf leaf = (ImGearMetadataLeaf) node;
                            if (leaf.Data == null)
                            {
                                break;
                            }
                            if (leaf.Tag == 254)
                            {
                                AT_GIF_COMM_EXT comment = new AT_GIF_COMM_EXT();
                                comment.Data = TextCodec.GetDefaultBytes((string) leaf.Data);
                                pageData.Extensions.Add(comment);
                            }
                        }
                        else if (node is ImGearMetadataTree)
                        {
                            ImGearMetadataTree subTree = (ImGearMetadataTree) node;
                            // Other subtrees, such as the image descriptor tagged 44, are not read
                            // here.
                            switch (subTree.Tag)
                            {
                                case 1:         // Plain text extension
                                    this.LoadTextExtension(subTree, pageData.Extensions);
                                    break;
                                case 249:       // Graphic control extension
                                    this.LoadControlExtension(subTree, pageData.Extensions);
                                    break;
                                case 255:       // Application extension
                                    this.LoadApplicationExtension(subTree, pageData.Extensions);
                                    break;
                                // The 4095 subtree holds the extensions read after the image data
                                // by DecodePixels.
                                case 4095:
                                    this.LoadExtensions(subTree, pageData.RasterExtensions);
                                    break;
                            }
                        }
                    }
                }
            }
            this.FillImageData(ref pageData, page, convertInfo);
            return pageData;
        }

        /// <summary>
        /// Only control, text and application subtrees are rebuilt; leaves directly in this tree
        /// are not read.
        /// </summary>
        private void LoadExtensions(ImGearMetadataTree tree, ArrayList items)
        {
            foreach (ImGearMetadataNode node in tree.Children)
            {
                if (node is ImGearMetadataTree)
                {
                    ImGearMetadataTree subTree = (ImGearMetadataTree) node;
                    switch (subTree.Tag)
                    {
                        case 249:       // Graphic control extension
                            this.LoadControlExtension(subTree, items);
                            break;
                        case 1:         // Plain text extension
                            this.LoadTextExtension(subTree, items);
                            break;
                        case 255:       // Application extension
                            this.LoadApplicationExtension(subTree, items);
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds a control extension from the leaves that ReadControlExtension writes. The
        /// packed byte is reassembled by OR-ing each field into it, so disposal 2 with transparency
        /// set gives 0x08 | 0x01 = 0x09.
        /// </summary>
        private void LoadControlExtension(ImGearMetadataTree tree, ArrayList items)
        {
            GifGraphicControlExtension ext = new GifGraphicControlExtension();
            foreach (ImGearMetadataNode node in tree.Children)
            {
                if (node is ImGearMetadataLeaf)
                {
                    ImGearMetadataLeaf leaf = (ImGearMetadataLeaf) node;
                    // A null leaf ends the scan of this level, leaving any later fields unset.
                    if (leaf.Data == null)
                    {
                        break;
                    }
                    switch (leaf.Tag)
                    {
                        case 3989:
                            // Unboxing requires the boxed value's exact type, so these casts hold
                            // only for the ushort and byte values that ReadControlExtension
                            // stores; any other type throws InvalidCastException.
                            ext.DelayTime = (ushort) leaf.Data;
                            break;
                        case 3990:
                            ext.ColorIndex = (byte) leaf.Data;
                            break;
                    }
                }
                else if (node is ImGearMetadataTree)
                {
                    ImGearMetadataTree packedTree = (ImGearMetadataTree) node;
                    if (packedTree.Tag == 3985)
                    {
                        foreach (ImGearMetadataNode packedNode in packedTree.Children)
                        {
                            if (packedNode is ImGearMetadataLeaf)
                            {
                                ImGearMetadataLeaf leaf = (ImGearMetadataLeaf) packedNode;
                                if (leaf.Data == null)
                                {
                                    break;
                                }
                                switch (leaf.Tag)
                                {
                                    case 3986:
                                        // Only the low three bits of the disposal value are used,
                                        // shifted into bits 2..4.
                                        ext.Packed = (byte) (ext.Packed | (byte) (((byte) leaf.Data & 7) << 2));
                                        break;
                                    case 3987:
                                        if ((bool) leaf.Data)
                                        {
                                            ext.Packed = (byte) (ext.Packed | 2);
                                        }
                                        break;
                                    case 3988:
                                        if ((bool) leaf.Data)
                                        {
                                            ext.Packed = (byte) (ext.Packed | 1);
                                        }
                                        break;
                                }
                            }
                        }
                    }
                }
            }
            items.Add(ext);
        }

        /// <summary>
        /// Mirrors ReadTextExtension: tags 17 to 25 map back onto the fields, and the text string
        /// is turned back into bytes.
        /// </summary>
        private void LoadTextExtension(ImGearMetadataTree tree, ArrayList items)
        {
            AT_GIF_TEXT_EXT ext = new AT_GIF_TEXT_EXT();
            foreach (ImGearMetadataNode node in tree.Children)
            {
                if (node is ImGearMetadataLeaf)
                {
                    ImGearMetadataLeaf leaf = (ImGearMetadataLeaf) node;
                    if (leaf.Data == null)
                    {
                        break;
                    }
                    switch (leaf.Tag)
                    {
                        case 17:
                            ext.TextGridLeft = (ushort) leaf.Data;
                            break;
                        case 18:
                            ext.TextGridTop = (ushort) leaf.Data;
                            break;
                        case 19:
                            ext.TextGridWidth = (ushort) leaf.Data;
                            break;
                        case 20:
                            ext.TextGridHeight = (ushort) leaf.Data;
                            break;
                        case 21:
                            ext.CellWidth = (byte) leaf.Data;
                            break;
                        case 22:
                            ext.CellHeight = (byte) leaf.Data;
                            break;
                        case 23:
                            ext.TextFgColorIndex = (byte) leaf.Data;
                            break;
                        case 24:
                            ext.TextBgColorIndex = (byte) leaf.Data;
                            break;
                        case 25:
                            ext.Data = TextCodec.GetDefaultBytes((string) leaf.Data);
                            break;
                    }
                }
            }
            items.Add(ext);
        }

        /// <summary>
        /// Mirrors ReadApplicationExtension. The byte arrays are cloned so the extension does not
        /// share arrays with the page metadata.
        /// </summary>
        private void LoadApplicationExtension(ImGearMetadataTree tree, ArrayList items)
        {
            AT_GIF_APPL_EXT ext = new AT_GIF_APPL_EXT();
            foreach (ImGearMetadataNode node in tree.Children)
            {
                if (node is ImGearMetadataLeaf)
                {
                    ImGearMetadataLeaf leaf = (ImGearMetadataLeaf) node;
                    if (leaf.Data == null)
                    {
                        break;
                    }
                    switch (leaf.Tag)
                    {
                        case 4081:
                            ext.Identifier = TextCodec.GetDefaultBytes((string) leaf.Data);
                            break;
                        case 4082:
                            ext.AuthentCode = (byte[]) ((byte[]) leaf.Data).Clone();
                            break;
                        case 4083:
                            ext.Data = (byte[]) ((byte[]) leaf.Data).Clone();
                            break;
                    }
                }
            }
            items.Add(ext);
        }

        /// <summary>
        /// Writes the same layout that ReadHeader reads; the global color table is written only
        /// when the flag is set and table bytes exist.
        /// </summary>
        private void WriteHeader(EndianStream stream, GifHeader gifHeader)
        {
            stream.WriteBytes(gifHeader.header);
            stream.WriteBytes(gifHeader.version);
            stream.WriteUInt16(gifHeader.desc.Width);
            stream.WriteUInt16(gifHeader.desc.Height);
            stream.WriteByteValue(gifHeader.desc.Packed);
            stream.WriteByteValue(gifHeader.desc.BgrColor);
            stream.WriteByteValue(gifHeader.desc.AspectRatio);
            if ((gifHeader.desc.Packed & 0x80) == 0x80 && gifHeader.desc.RGB != null)
            {
                stream.WriteBytes(gifHeader.desc.RGB);
            }
        }

        /// <summary>
        /// Writes each item according to its runtime type, in list order; objects of other types
        /// are passed over.
        /// </summary>
        private void WriteExtensions(EndianStream stream, ArrayList items)
        {
            foreach (object obj in items)
            {
                if (obj is GifGraphicControlExtension)
                {
                    this.WriteExtension(stream, (GifGraphicControlExtension) obj);
                }
                else if (obj is AT_GIF_TEXT_EXT)
                {
                    this.WriteExtension(stream, (AT_GIF_TEXT_EXT) obj);
                }
                else if (obj is AT_GIF_COMM_EXT)
                {
                    this.WriteExtension(stream, (AT_GIF_COMM_EXT) obj);
                }
                else if (obj is AT_GIF_APPL_EXT)
                {
                    this.WriteExtension(stream, (AT_GIF_APPL_EXT) obj);
                }
            }
        }

        /// <summary>
        /// Writes the ',' identifier and the fields that ReadImageDescriptor reads, then the local
        /// table under the same condition WriteHeader uses for the global one.
        /// </summary>
        private void WriteImageDescriptor(EndianStream stream, GIF_IMAGE_DESC imageDesc)
        {
            stream.WriteByteValue((byte) ',');
            stream.WriteUInt16(imageDesc.Left);
            stream.WriteUInt16(imageDesc.Top);
            stream.WriteUInt16(imageDesc.Width);
            stream.WriteUInt16(imageDesc.Height);
            stream.WriteByteValue(imageDesc.Packed);
            if ((imageDesc.Packed & 0x80) == 0x80 && imageDesc.RGB != null)
            {
                stream.WriteBytes(imageDesc.RGB);
            }
        }

        /// <summary>
        /// Eight bytes in total: identifier, label, block size 4, packed byte, 2-byte delay, color
        /// index and zero terminator. This matches the 6 bytes that SkipControlExtension skips
        /// after the label.
        /// </summary>
        private void WriteExtension(EndianStream stream, GifGraphicControlExtension ext)
        {
            stream.WriteByteValue((byte) '!');
            stream.WriteByteValue(0xF9);
            stream.WriteByteValue(4);
            stream.WriteByteValue(ext.Packed);
            stream.WriteUInt16(ext.DelayTime);
            stream.WriteByteValue(ext.ColorIndex);
            stream.WriteByteValue(0);
        }

        /// <summary>
        /// Block size 12 covers the four 16-bit grid values and the four single-byte fields that
        /// follow; the text then goes out as sub-blocks.
        /// </summary>
        private void WriteExtension(EndianStream stream, AT_GIF_TEXT_EXT ext)
        {
            stream.WriteByteValue((byte) '!');
            stream.WriteByteValue(0x01);
            stream.WriteByteValue(12);
            stream.WriteUInt16(ext.TextGridLeft);
            stream.WriteUInt16(ext.TextGridTop);
            stream.WriteUInt16(ext.TextGridWidth);
            stream.WriteUInt16(ext.TextGridHeight);
            stream.WriteByteValue(ext.CellWidth);
            stream.WriteByteValue(ext.CellHeight);
            stream.WriteByteValue(ext.TextFgColorIndex);
            stream.WriteByteValue(ext.TextBgColorIndex);
            this.WriteSubBlocks(stream, ext.Data);
        }

        private void WriteExtension(EndianStream stream, AT_GIF_COMM_EXT ext)
        {
            stream.WriteByteValue((byte) '!');
            stream.WriteByteValue(0xFE);
            this.WriteSubBlocks(stream, ext.Data);
        }

        /// <summary>
        /// Block size 11 is the 8-byte identifier plus a 3-byte authentication code. The code is
        /// copied into a zeroed 3-byte buffer, so longer codes are cut and shorter ones padded with
        /// zeros.
        /// </summary>
        private void WriteExtension(EndianStream stream, AT_GIF_APPL_EXT ext)
        {
            stream.WriteByteValue((byte) '!');
            stream.WriteByteValue(0xFF);
            stream.WriteByteValue(11);
            stream.WriteBytes(ext.Identifier);
            byte[] authentCode = new byte[3];
            Array.Copy(ext.AuthentCode, 0, authentCode, 0, Math.Min(ext.AuthentCode.Length, authentCode.Length));
            stream.WriteBytes(authentCode);
            this.WriteSubBlocks(stream, ext.Data);
        }

        /// <summary>
        /// Splits data into length-prefixed chunks of at most 255 bytes and ends with a zero byte.
        /// For example, 600 bytes become chunks of 255, 255 and 90, then 0; empty data writes only
        /// the terminator.
        /// </summary>
        private void WriteSubBlocks(EndianStream stream, byte[] data)
        {
            int remaining = data.Length;
            byte blockSize = 255;
            int offset = 0;
            while (remaining != 0)
            {
                if (remaining < 255)
                {
                    // The size drops below 255 only for the final partial chunk, so it never needs
                    // resetting.
                    blockSize = (byte) remaining;
                }
                stream.WriteByteValue(blockSize);
                stream.Write(data, offset, blockSize);
                remaining -= blockSize;
                offset += blockSize;
            }
            stream.WriteByteValue(0);
        }

        /// <summary>
        /// Fills the built-in palettes that DecodeHeader falls back on when a frame has neither a
        /// local nor a global color table; each is a flat array of RGB triples.
        /// </summary>
        static GifCodec()
        {
            // 768 bytes, or 256 triples, used for 5- to 8-bit images.
            VGA_palette = new byte[]
            {
                0, 0, 0, 85, 0, 0, 170, 0, 0, 255, 0, 0,
                0, 36, 0, 85, 36, 0, 170, 36, 0, 255, 36, 0,
                0, 73, 0, 85, 73, 0, 170, 73, 0, 255, 73, 0,
                0, 109, 0, 85, 109, 0, 170, 109, 0, 255, 109, 0,
                0, 146, 0, 85, 146, 0, 170, 146, 0, 255, 146, 0,
                0, 182, 0, 85, 182, 0, 170, 182, 0, 255, 182, 0,
                0, 219, 0, 85, 219, 0, 170, 219, 0, 255, 219, 0,
                0, 255, 0, 85, 255, 0, 170, 255, 0, 255, 255, 0,
                0, 0, 36, 85, 0, 36, 170, 0, 36, 255, 0, 36,
                0, 36, 36, 85, 36, 36, 170, 36, 36, 255, 36, 36,
                0, 73, 36, 85, 73, 36, 170, 73, 36, 255, 73, 36,
                0, 109, 36, 85, 109, 36, 170, 109, 36, 255, 109, 36,
                0, 146, 36, 85, 146, 36, 170, 146, 36, 255, 146, 36,
                0, 182, 36, 85, 182, 36, 170, 182, 36, 255, 182, 36,
                0, 219, 36, 85, 219, 36, 170, 219, 36, 255, 219, 36,
                0, 255, 36, 85, 255, 36, 170, 255, 36, 255, 255, 36,
                0, 0, 73, 85, 0, 73, 170, 0, 73, 255, 0, 73,
                0, 36, 73, 85, 36, 73, 170, 36, 73, 255, 36, 73,
                0, 73, 73, 85, 73, 73, 170, 73, 73, 255, 73, 73,
                0, 109, 73, 85, 109, 73, 170, 109, 73, 255, 109, 73,
                0, 146, 73, 85, 146, 73, 170, 146, 73, 255, 146, 73,
                0, 182, 73, 85, 182, 73, 170, 182, 73, 255, 182, 73,
                0, 219, 73, 85, 219, 73, 170, 219, 73, 255, 219, 73,
                0, 255, 73, 85, 255, 73, 170, 255, 73, 255, 255, 73,
                0, 0, 109, 85, 0, 109, 170, 0, 109, 255, 0, 109,
                0, 36, 109, 85, 36, 109, 170, 36, 109, 255, 36, 109,
                0, 73, 109, 85, 73, 109, 170, 73, 109, 255, 73, 109,
                0, 109, 109, 85, 109, 109, 170, 109, 109, 255, 109, 109,
                0, 146, 109, 85, 146, 109, 170, 146, 109, 255, 146, 109,
                0, 182, 109, 85, 182, 109, 170, 182, 109, 255, 182, 109,
                0, 219, 109, 85, 219, 109, 170, 219, 109, 255, 219, 109,
                0, 255, 109, 85, 255, 109, 170, 255, 109, 255, 255, 109,
                0, 0, 146, 85, 0, 146, 170, 0, 146, 255, 0, 146,
                0, 36, 146, 85, 36, 146, 170, 36, 146, 255, 36, 146,
                0, 73, 146, 85, 73, 146, 170, 73, 146, 255, 73, 146,
                0, 109, 146, 85, 109, 146, 170, 109, 146, 255, 109, 146,
                0, 146, 146, 85, 146, 146, 170, 146, 146, 255, 146, 146,
                0, 182, 146, 85, 182, 146, 170, 182, 146, 255, 182, 146,
                0, 219, 146, 85, 219, 146, 170, 219, 146, 255, 219, 146,
                0, 255, 146, 85, 255, 146, 170, 255, 146, 255, 255, 146,
                0, 0, 182, 85, 0, 182, 170, 0, 182, 255, 0, 182,
                0, 36, 182, 85, 36, 182, 170, 36, 182, 255, 36, 182,
                0, 73, 182, 85, 73, 182, 170, 73, 182, 255, 73, 182,
                0, 109, 182, 85, 109, 182, 170, 109, 182, 255, 109, 182,
                0, 146, 182, 85, 146, 182, 170, 146, 182, 255, 146, 182,
                0, 182, 182, 85, 182, 182, 170, 182, 182, 255, 182, 182,
                0, 219, 182, 85, 219, 182, 170, 219, 182, 255, 219, 182,
                0, 255, 182, 85, 255, 182, 170, 255, 182, 255, 255, 182,
                0, 0, 219, 85, 0, 219, 170, 0, 219, 255, 0, 219,
                0, 36, 219, 85, 36, 219, 170, 36, 219, 255, 36, 219,
                0, 73, 219, 85, 73, 219, 170, 73, 219, 255, 73, 219,
                0, 109, 219, 85, 109, 219, 170, 109, 219, 255, 109, 219,
                0, 146, 219, 85, 146, 219, 170, 146, 219, 255, 146, 219,
                0, 182, 219, 85, 182, 219, 170, 182, 219, 255, 182, 219,
                0, 219, 219, 85, 219, 219, 170, 219, 219, 255, 219, 219,
                0, 255, 219, 85, 255, 219, 170, 255, 219, 255, 255, 219,
                0, 0, 255, 85, 0, 255, 170, 0, 255, 255, 0, 255,
                0, 36, 255, 85, 36, 255, 170, 36, 255, 255, 36, 255,
                0, 73, 255, 85, 73, 255, 170, 73, 255, 255, 73, 255,
                0, 109, 255, 85, 109, 255, 170, 109, 255, 255, 109, 255,
                0, 146, 255, 85, 146, 255, 170, 146, 255, 255, 146, 255,
                0, 182, 255, 85, 182, 255, 170, 182, 255, 255, 182, 255,
                0, 219, 255, 85, 219, 255, 170, 219, 255, 255, 219, 255,
                0, 255, 255, 85, 255, 255, 170, 255, 255, 255, 255, 255
            };
            // 48 bytes, or 16 triples, used for 2- to 4-bit images.
            EGA_palette = new byte[]
            {
                0, 0, 0, 128, 0, 0, 0, 128, 0, 128, 128, 0,
                0, 0, 128, 128, 0, 128, 0, 128, 128, 128, 128, 128,
                0, 0, 0, 255, 0, 0, 0, 255, 0, 255, 255, 0,
                0, 0, 255, 255, 0, 255, 0, 255, 255, 255, 255, 255
            };
            // Two triples, used for 1-bit images.
            CGA_palette = new byte[] { 0, 0, 0, 255, 255, 255 };
        }
	}
}
