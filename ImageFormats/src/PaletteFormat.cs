/*
 * Reads single-page indexed images whose header is a run of 16-bit fields, and picks a pixel
 * decoder and a fixed palette from the bit depth field c. DecodeHeader fills a PaletteHeader,
 * stores the chosen decode method in its nv delegate and builds a 2-, 16- or 256-entry palette.
 * CreatePage sizes a page from fields g and h and uses c as the bit depth. DecodePixels then calls
 * the stored delegate, so the same header must pass through DecodeHeader first. Bilevel rows go
 * into run-length storage, while 4-bit and 8-bit rows are written into array rasters; WritePage
 * only checks the saving parameters and raises an error when they are null.
 */
using System;
using System.IO;

using ImageGear.Core;
using App.Metadata;
using Codecs;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class PaletteFormat : RasterFormatBase
	{
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			//Intentionally return a null here to invoke
			//the code in WritePage.
			return null;
		}

		public PaletteFormat()
		{
			RegisterFormat();
			InitializeFormat();
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			PaletteHeader srcFmtHeader = (PaletteHeader)formatHeader;
			int[] dummy = new int[1];
			ImGearRasterPage page = null;
			// Field c becomes the single bit depth entry, so a header with c = 4 yields a 4-bit
			// indexed page.
			dummy[0] = srcFmtHeader.c;
			if (srcFmtHeader.i == 1)
			{
				// g gives the page width and h the height, both in pixels.
				page = new ImGearRasterPage((int)srcFmtHeader.g, (int)srcFmtHeader.h, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), dummy, false);
			}
			else
			{
				page = new ImGearRasterPage((int)srcFmtHeader.g, (int)srcFmtHeader.h, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), dummy, false);
			}
			ImGearResolution resolution = new ImGearResolution();
			// The page carries no absolute resolution: units are NO_ABS and both ratios are 0/1.
			resolution.Units  = ImGearResolutionUnits.NO_ABS;
			resolution.XNumerator = resolution.YNumerator = 0;
			resolution.XDenominator = resolution.YDenominator = 1;
			page.DIB.ImageResolution = resolution;
			page.Metadata.Child = srcFmtHeader.Metadata;

			return page;
		}

		public override bool CanBeDetected(EndianStream stream)
		{
			bool success = false;
			byte[] buffer = new byte[4];
			// Four bytes are read from the current position, which advances the stream. Detection
			// succeeds only for 0, 1, 0 followed by 8 or 9.
			buffer = stream.ReadBytes(buffer.Length);

			if (buffer[0] == 0 && buffer[1] == 1 && buffer[2] == 0)
			{
				if (buffer[3] == 9 || buffer[3] == 8)
				{
					success = true;
				}
			}
			return success;
		}

		public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			// Fields are read in Intel byte order, so each Int16 comes least significant byte
			// first.
			stream.ByteOrder = IGByteOrder.Intel;
			PaletteHeader UniHdr = new PaletteHeader();
			// ReadHeaderFields consumes 16 bytes, or 18 when b equals 9.
			UniHdr.ReadHeaderFields(stream);
			int color;
			// Metadata leaves are added before the bit depth switch, so they are built even for a
			// header that the switch then rejects.
			if (ReadMetaData)
			{
				UniHdr.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearIMG, (int)ImGearMetadataFormats.ImGearIMG);
				UniHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIMG, (int)ImGearMTIMetadataTags.ILEVEL_TAG_ID, UniHdr.nu, ImGearNativeDataTypes.UINT32, true));
				UniHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIMG, (int)ImGearMTIMetadataTags.FORMAT_TAG_ID, UniHdr.b, ImGearNativeDataTypes.UINT32, true));
				UniHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIMG, (int)ImGearMTIMetadataTags.NUMBITS_TAG_ID, UniHdr.c, ImGearNativeDataTypes.UINT32, true));
				UniHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIMG, (int)ImGearMTIMetadataTags.NCOLORS_TAG_ID, UniHdr.d, ImGearNativeDataTypes.UINT32, true));
				UniHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIMG, (int)ImGearMTIMetadataTags.COLS_TAG_ID, UniHdr.g, ImGearNativeDataTypes.UINT32, true));
				UniHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIMG, (int)ImGearMTIMetadataTags.ROWS_TAG_ID, UniHdr.h, ImGearNativeDataTypes.UINT32, true));
			}
			// The switch below writes up to index 1, 15 and 255 for c of 1, 4 and 8, so the count
			// from GetEntryCount must cover those indices.
			color = PaletteHelper.GetEntryCount(UniHdr.c);
			UniHdr.Palette = new ImGearRGBQuad[color];

			switch (UniHdr.c)
			{
				// 1-bit images use a reversed grey pair: index 0 is (1 - 0) * 255 = 255, which is
				// white, and index 1 is black.
				case 1:
					UniHdr.nv = new PixelDecodeHandler(this.DecodeBilevel);

					for (int i = 0; i < 2; i++)
					{
						UniHdr.Palette[i].Red = (byte)((1 - i)*255);
						UniHdr.Palette[i].Green = (byte)((1 - i)*255);
						UniHdr.Palette[i].Blue = (byte)((1 - i)*255);
					}
					break;

				case 4:
					// 4-bit images get a fixed 16-colour table; for instance, index 1 is pure red
					// (255, 0, 0) and index 15 is black.
					UniHdr.nv = new PixelDecodeHandler(this.DecodeFourBit);

					UniHdr.Palette[ 0 ].Red   = 255 ; UniHdr.Palette[ 1 ].Red   = 255 ; UniHdr.Palette[ 2 ].Red   = 0   ; UniHdr.Palette[ 3 ].Red   = 0   ;
					UniHdr.Palette[ 0 ].Green = 255 ; UniHdr.Palette[ 1 ].Green = 0   ; UniHdr.Palette[ 2 ].Green = 255 ; UniHdr.Palette[ 3 ].Green = 0   ;
					UniHdr.Palette[ 0 ].Blue  = 255 ; UniHdr.Palette[ 1 ].Blue  = 0   ; UniHdr.Palette[ 2 ].Blue  = 0   ; UniHdr.Palette[ 3 ].Blue  = 0   ;
					UniHdr.Palette[ 4 ].Red   = 0   ; UniHdr.Palette[ 5 ].Red   = 255 ; UniHdr.Palette[ 6 ].Red   = 0   ; UniHdr.Palette[ 7 ].Red   = 218 ;
					UniHdr.Palette[ 4 ].Green = 0   ; UniHdr.Palette[ 5 ].Green = 0   ; UniHdr.Palette[ 6 ].Green = 255 ; UniHdr.Palette[ 7 ].Green = 218 ;
					UniHdr.Palette[ 4 ].Blue  = 255 ; UniHdr.Palette[ 5 ].Blue  = 255 ; UniHdr.Palette[ 6 ].Blue  = 255 ; UniHdr.Palette[ 7 ].Blue  = 218 ;
					UniHdr.Palette[ 8 ].Red   = 109 ; UniHdr.Palette[ 9 ].Red   = 182 ; UniHdr.Palette[ 10 ].Red  = 0   ; UniHdr.Palette[ 11 ].Red  = 182 ;
					UniHdr.Palette[ 8 ].Green = 109 ; UniHdr.Palette[ 9 ].Green = 0   ; UniHdr.Palette[ 10 ].Green = 182 ; UniHdr.Palette[ 11 ].Green = 182 ;
					UniHdr.Palette[ 8 ].Blue  = 109 ; UniHdr.Palette[ 9 ].Blue  = 0   ; UniHdr.Palette[ 10 ].Blue  = 0   ; UniHdr.Palette[ 11 ].Blue  = 0   ;
					UniHdr.Palette[ 12 ].Red  = 0   ; UniHdr.Palette[ 13 ].Red  = 182 ; UniHdr.Palette[ 14 ].Red  = 0   ; UniHdr.Palette[ 15 ].Red  = 0   ;
					UniHdr.Palette[ 12 ].Green= 0   ; UniHdr.Palette[ 13 ].Green= 0   ; UniHdr.Palette[ 14 ].Green= 182 ; UniHdr.Palette[ 15 ].Green= 0   ;
					UniHdr.Palette[ 12 ].Blue = 182 ; UniHdr.Palette[ 13 ].Blue = 182 ; UniHdr.Palette[ 14 ].Blue = 182 ; UniHdr.Palette[ 15 ].Blue = 0   ;
					break;

				case 8:
					// 8-bit images use an inverted grey ramp, so index 10 becomes 255 - 10 = 245,
					// index 0 is white and index 255 is black.
					UniHdr.nv = new PixelDecodeHandler(this.DecodeEightBit);

					for(int i=0;i<256;i++)
					{
						UniHdr.Palette[i].Red   = (byte)(255-i); //(x - 255) * -1
						UniHdr.Palette[i].Green = (byte)(255-i); //(x - 255) * -1
						UniHdr.Palette[i].Blue  = (byte)(255-i); //(x - 255) * -1
					}
					break;
				default:
					// Any other value of c throws WRONG_METADATA_FORMAT, so nv is set only for 1,
					// 4 and 8.
					ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "The image has incorrect NumberOfPlanes.");
					break;
			}
			return UniHdr;
		}

		public override Codecs.FormatOptions GetOptions()
		{
			// This format exposes no options object; callers receive null.
			return null;
		}

		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			// The count is always one, without reading the stream.
			return 1;
		}

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			// C# skips Dispose for a null resource, so a null result reaches the check below
			// without an exception from the using block.
			using (ConversionResult par=base.GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				// A null result raises INVALID_COMPRESSION and attaches the requested compression
				// as a parameter.
				if (par == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 
												(int)ErrorParameterIDs.CompressionId, (int)compression);
				}
			}
		}

		private void InitializeFormat()
		{
		} //end of function

		private static int AlignedRowBytes(int A, int B)
		{
			// Rounds A * B bits up to a multiple of 32 and returns the byte count: for A = 10 and
			// B = 4, 40 + 31 = 71, which masks to 64 and shifts to 8 bytes.
			return ((A * B + 31) & ~31) >> 3;
		}

		private void DecodeBilevel ( ImGearRasterPage Page, EndianStream Stream, PaletteHeader Header )
		{
			// The cast requires the page's DIB to be a RunLengthDib; any other DIB type throws
			// InvalidCastException here.
			RunLengthDib Dib = (RunLengthDib)Page.DIB;
			// Figure out the row length of input data.
			int InputRowLen = (Header.g + 7) >> 3;
			// The input row length rounds the width up to whole bytes, so g = 10 gives (10 + 7) >>
			// 3 = 2 bytes.
			GemUncompressedDecoder Reader = new GemUncompressedDecoder(Page.DIB.BitDepth, InputRowLen, (int)Header.d);
			byte[] InputRow  = new byte[InputRowLen]; // tempbuffer
			// One input row is read for each DIB row, and its compacted form is stored in
			// RowRuns[y], replacing any earlier entry for that row.
			for ( int y = 0; y < Page.DIB.Height; ++y )		
			{
				Reader.ReadAndDecodeRow ( Stream, InputRow, 0, Page.DIB.Width );
				for ( int bx=0; bx < Reader.planeCount; ++bx )	
				{
					int[] dBits = PixelStorage.b(Dib.Width);
					PixelStorage.a ( InputRow, 0, dBits, Dib.Width );
					Dib.RowRuns[y] = PixelStorage.CompactRow(dBits);
				}
			}
		}

		private void DecodeFourBit ( ImGearRasterPage Page, EndianStream Stream, PaletteHeader Header )
		{
			// Figure out the row length of input data.
			int InputRowLen = (Header.g + 7) >> 3;
			// Figure out the row length of source DIB.
			int DIBRowLen = AlignedRowBytes(Page.DIB.Width, (int)1 << 2);
			// Create a decoding class to put source data together.
			GemMonoPlaneDecoder Reader = new GemMonoPlaneDecoder(Page.DIB.BitDepth, InputRowLen, Header.d, DIBRowLen);
			ImGearArrayRef pRaster;
			// The cast requires an ArrayDIB. Each output row is fetched from it and written at
			// that row's Offset within the returned buffer.
			ArrayDIB Dib = (ArrayDIB)Page.DIB;
			byte[] InputRow = new byte[Page.DIB.Width];
			for ( int y = 0; y < Page.DIB.Height; ++y )
			{
				pRaster = Dib.GetRaster ( y );
				byte[] DestDIB = (byte[])(pRaster.Content);
				// InputRow is reused for every row, so each row must be read before its content is
				// written to the raster.
				Reader.ReadAndDecodeRow( Stream, InputRow, 0, Page.DIB.Width);
				Reader.planeCount = 1 ;
				UnpackNibbles ( InputRow, 0, (byte[])(pRaster.Content), pRaster.Offset, Dib.Width );
			}
		}

		private void DecodeEightBit ( ImGearRasterPage Page, EndianStream Stream, PaletteHeader Header )
		{
			// Figure out the row length of input data.
			int InputRowLen = (Header.g + 7) >> 3;
			// Figure out the row length of source DIB.
			int DIBRowLen = AlignedRowBytes(Page.DIB.Width, 1 << 3);
			// Create a decoding class to put source data together.
			GemBytePlaneDecoder Reader = new GemBytePlaneDecoder(Page.DIB.BitDepth, InputRowLen, Header.d, DIBRowLen);
			ImGearArrayRef pRaster;
			ArrayDIB Dib = (ArrayDIB)Page.DIB;

			byte[] InputRow = new byte[Page.DIB.Width];
			for ( int y = 0; y < Page.DIB.Height; ++y )
			{
				pRaster = Dib.GetRaster ( y );
				byte[] DestDIB = (byte[])(pRaster.Content);
				Reader.ReadAndDecodeRow( Stream, InputRow, 0, Page.DIB.Width);
				Reader.planeCount = 1 ;
				// Width bytes are copied, one per pixel, starting at the raster's offset; padding
				// past Width in the row is left unchanged.
				System.Array.Copy( InputRow, 0, DestDIB, pRaster.Offset, Dib.Width );
			}
		}

		public override void DecodePixels(ImGearRasterPage igPage, EndianStream stream, FormatInfoBase UniHdr)
		{
			PaletteHeader Header = (PaletteHeader)UniHdr;
			// Calls the decoder chosen in DecodeHeader; for a header that did not pass through
			// DecodeHeader, nv is null and the call throws NullReferenceException.
			Header.nv ( igPage, stream, Header );
		}

		private partial class PaletteHeader : FormatInfoBase
		{
			public PaletteHeader()
				: base()
			{
			}

			/// <summary>
			/// Reads eight Int16 fields in order, and a ninth only when b is 9; otherwise i is set
			/// to 0 and the header ends 2 bytes earlier.
			/// </summary>
			public void ReadHeaderFields (EndianStream Stream )	
			{
				nu = Stream.ReadInt16();	// ilevel
				this.b = Stream.ReadInt16();	//format
				this.c = Stream.ReadInt16();	// unused and numbits
				d = Stream.ReadInt16();	//ncolors
				e = Stream.ReadInt16();
				f = Stream.ReadInt16();
				g = Stream.ReadInt16();	//cols
				h = Stream.ReadInt16();	//rows
				if (this.b == 9)
				{
					i = Stream.ReadInt16();
				}
				else
				{
					i = 0;
				}
			}

			public override ImGearCompressions CommonCompression
			{
				get
				{
					// Pixel data is reported as uncompressed for every header.
					return  ImGearCompressions.NONE;
				}
			}
		} //end of class

		private class PaletteOptions : Codecs.FormatOptions
		{
			public PaletteOptions()
				: base()
			{
			}
		} //end of class
	}
}
