/*
 * Reads single-page, one-bit Interpress raster images into a run-length page. CanBeDetected
 * matches a 36-byte identification string, DecodeHeader reads height, width and resolution at
 * fixed big-endian offsets, and CreatePage builds a two-colour indexed page from that header.
 * DecodePixels then reads a 12-byte block header and decodes each row, either as raw bits or as
 * nibble codes giving zero runs followed by 4-pixel patterns, and can XOR each row with the
 * previous row or with itself. DecodeHeader must run first, because its header feeds the later
 * calls and its reads leave the stream at offset 502, where DecodePixels starts.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;
using Codecs;


namespace ImageFormats
{
	// Interpress ImgFormat
	internal partial class InterpressFormat : RasterFormatBase
	{
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			return null;
		}

		public InterpressFormat()
		{
			RegisterFormat();
			InitializeFormat();
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			// The cast throws if the header object did not come from DecodeHeader.
			InterpressHeader hdr = (InterpressHeader) formatHeader;
			int[] ImageType = new int[1];
			// One channel of depth 1 with an indexed colour space gives a bilevel page that uses
			// the header's two-entry palette.
			ImageType[0] = 1; // CIBitLevel1

			ImGearRasterPage igPage = null;		
			igPage = new ImGearRasterPage(hdr.Width, hdr.Height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), ImageType, false);
			igPage.DIB.ImageResolution = hdr.Resolution;

			// Set metadata tree. Metadata was set in DecodeHeader
			igPage.Metadata.Child = hdr.Metadata;
			return igPage;
		}

		public override bool CanBeDetected(EndianStream stream)
		{
			bool retVal = false;
			// Streams shorter than the 36-byte identification string are rejected without reading.
			if(!stream.CheckLength(36))
				return retVal;

			byte[] buff = stream.ReadBytes(36);
			String formatHeader = TextCodec.GetDefaultString(36, buff, 0);
			// The string must match exactly, including the trailing space; only versions 1.0 and
			// 2.0 are accepted.
			if(String.Compare(formatHeader, "Interpress/Xerox/1.0/ImgFormat/1.00 ") == 0 /*standart ver 1.0*/ 
				|| String.Compare(formatHeader, "Interpress/Xerox/2.0/ImgFormat/2.00 ") == 0 /*standart ver 2.0*/)
			{
				// return true only if we find the format identification string
				retVal = true;
			}
			return retVal;
		}

		public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			InterpressHeader hdr = new InterpressHeader();
			hdr.ReadHeader(stream);
			// The metadata tree is created empty and only when the caller asks for metadata.
			if(ReadMetaData)
				hdr.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearINTERPRESS, (int) ImGearMetadataFormats.ImGearINTERPRESS);
			
			return hdr;
		}

		public override Codecs.FormatOptions GetOptions()
		{
			return null;
		}

		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			return 1;
		}

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions,
			Codecs.FormatOptions frmtOptions)
		{
			// The conversion result is only checked for null, which raises CANT_SAVE_FORMAT, and
			// it is disposed when the block ends.
			using(ConversionResult rasterFormatConvertor = base.GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (rasterFormatConvertor == null)
					ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, "The image is incompatible with the output format and/or compression.", 
						(int) ImGearFormats.INTERPRESS, (int) compression);
			}
		}

		void InitializeFormat()
		{
		}

		/// <summary>
		/// Gives a 4-bit pattern with a single set bit, e.g. size 0 gives 8 (1000) and size 3 gives
		/// 1 (0001).
		/// </summary>
		private int GetRunLength(int size)
		{
			return (int) (1 << ((int) 3 - size));
		}

		// Call this function to read image data
		public override void DecodePixels(ImGearRasterPage igPage, EndianStream stream, FormatInfoBase UniHdr)
		{
			InterpressHeader hdr = (InterpressHeader) UniHdr;
			RunLengthDib bitmap = (RunLengthDib) igPage.DIB;
			int compMode = 0; // pixels compression mode
			int seqBit = 0;
			int nextCode;
			int part = 0;
			int bitsConsumed = 0;
			int rowNumber, colNumber;
			int last = 0;
			int lastBit;
			int lineBuffer;
			byte currentByte = 0x00; // current input buffer, byte
			// Width rounded up to a multiple of 32 bits, in bytes, e.g. width 100 gives 128 bits,
			// which is 16 bytes.
			int inWidth = (int)(bitmap.Width + 31 & ~31) >> 3;

			int[] codeArray = PixelStorage.b(bitmap.Width);
			byte[] rCurArray = new byte[inWidth];
			// Big-endian block fields: width at bytes 4-5, height at 6-7, line length at 8-9,
			// padding at 10, and the first row's trim code at 11.
			byte[] header = stream.ReadBytes(12);
			int width = (header[4] << 8) + header[5];
			int height = (header[6] << 8) + header[7];
			int lineLength = (header[8] << 8) + header[9];
			int trimLength = header[11];
			int padding = header[10];
			if(padding != 0x70 || width < 0 || width > 1 || height < 5 || height > 8 || lineLength <= 0)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Invalid compression.");
			}

			// The 8 extra entries hold, in raw rows, the trailing 8 bits that give the next row's
			// trim code.
			byte[] rCur = new byte[lineLength + 8];
			byte[] rPrev = new byte[lineLength];


			// Each row's trim code comes from the previous row, through last, and code 0x71 ends
			// the block early.
			for (rowNumber = 0; rowNumber < bitmap.Height && trimLength != 0x71 /*End Block Marker*/; rowNumber++, trimLength = last)
			{

				if (trimLength > 3) // Invalid compression
				{
					ImGearException.ThrowError((ImGearErrorCodes) j, "Invalid compression.");
				}
				else if (trimLength == 0)
				{
					// Reads bits MSB first, one per element; currentByte and bitsConsumed carry
					// leftover bits across rows.
					for (colNumber = 0; colNumber < lineLength + 8; colNumber++)
					{
						if(bitsConsumed == 0)
						{
							currentByte = (byte)stream.ReadByte();
							bitsConsumed = 8;
						}

						// Get bit and shift left for new bit
						rCur[colNumber] = (byte)(currentByte >> 7);
						currentByte = (byte)(currentByte << 1);
						bitsConsumed--;
					}
					
					// OR copy bits with nextTrim and set trim length
					last = 0;
					// The trailing bits form the next trim code MSB first, e.g. 00000011 gives 3.
					for (lineBuffer = 0; lineBuffer < 8; lineBuffer++)
					{
						last <<= 1;
						last |= rCur[lineLength + lineBuffer];
					}
				}
				else
				{
					
					colNumber = 0; 

					while(true)
					{ 
  						// A code is one nibble if it matches 10xx, two nibbles if bit 7 of the
  						// pair is clear, otherwise three; e.g. nibbles 3 and 5 give 0x35 = 53, a
  						// two-nibble code.
  						nextCode = 0; // initialize nextCode to empty code
  						part = 1;     // initialize part of code expected to be read in as first part
						do
  						{
							if(bitsConsumed == 0)
							{
								currentByte = (byte) stream.ReadByte();
								bitsConsumed = 8;
							}
		
							nextCode <<= 4;
  							nextCode |= currentByte >> 4; // puts 4 MSB at beginning
  							currentByte <<= 4; // shift left to remove previously used bits
  							bitsConsumed -= 4;

  							// Interpret code as compression mode
  							if((part == 1) && ((nextCode & 12) == 8))
  								break;
  							if((part == 2) && ((nextCode & 128) == 0))
  								break;
  							if(part == 3)
  								break;

  							part = part + 1;
						} while(true);

  						// Interpret codes
  						if(part == 1)
  						{
  						    // Mode 01 - Short Zero Runs
  						    compMode = 0;
							seqBit = GetRunLength(nextCode & 3);
						}
  						else if(part == 2)
						{
  							// Mode 10 - Run Termination Code
  							if(nextCode <= 3 || nextCode == 0x71 /*End block marker*/)
  							{
  								// Done processing row
  								last = nextCode;
  								break;
  							}
  							else if(nextCode <= 103) // Binary coded binary run lengths
  							{
  								// For example, 53 gives a run of 13 groups and a pattern of
  								// GetRunLength(1) = 0100.
  								compMode = nextCode >> 2;
								seqBit = GetRunLength(nextCode & 3);
							}
  							else if(nextCode <= 127)     // radix 3 compressed run length
  							{
								seqBit = (nextCode >> 1) & j; 
								if (seqBit == 0x00000004)
								{
									seqBit = 0x3;
								}
  								compMode = nextCode & 1;
							}
						}
  						else
  						{
  							// Mode 11 - Long Negative Run Lengths
							seqBit = nextCode & j;
							compMode = (nextCode >> 4) & 0x3F;
  							if (seqBit == 0)
  							{
								// With a zero pattern the count is scaled by 64 and reduced by
								// one, e.g. 5 becomes 319.
								compMode = compMode << 6;
  								compMode--;
							}
						}

  						// Run counts are in 4-pixel groups, so 13 becomes 52 zero pixels.
  						compMode = compMode << 2;

						// Output run
						if (compMode + 4 > lineLength-colNumber)
						{
							ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Invalid pixel data.");
						}

						ArrayResizer.a(rCur, colNumber, compMode, 0x00);
						colNumber += compMode;

						// Output sequence
							// Figure out pixels bits
					    for (lineBuffer = 3; lineBuffer >= 0; lineBuffer--)
					    {
							// Writes the pattern's four bits MSB first.
							rCur[colNumber++] =(byte)((seqBit >> lineBuffer) & 1);
					    }
					} // End processing pixels


					ArrayResizer.a(rCur, colNumber, lineLength - colNumber, 0x00);
				}


				// Trim 1 XORs each bit with the same column of the previous row, which is all
				// zeros before the first row; trim 3 XORs with the already-updated bit `height`
				// columns to its left, and the first `height` columns stay unchanged.
				if(trimLength == 0x01 || trimLength == 0x03)
				{
					// Left trim
					for (colNumber = 0; colNumber < lineLength; colNumber++)
					{
						if (trimLength == 0x01)
						{
							lastBit = rPrev[colNumber];
						}
						else
						{
							lastBit = (colNumber < height) ? 0 : rCur[colNumber-height];
						}
						// Execute trim
						rCur[colNumber] ^=(byte) lastBit;
					}
				}
				
				// Add new line to buffer
				Array.Copy(rCur, 0, rPrev, 0, lineLength);

				// The buffer is cleared because bits are ORed in; e.g. column 10 goes to byte 1
				// with shift 5, and columns past the buffer are dropped.
				Array.Clear(rCurArray, 0, rCurArray.Length);
				for (colNumber = 0; colNumber < Math.Min(lineLength, rCurArray.Length * 8); colNumber++)
				{
					rCurArray[colNumber / 8] |= (byte) ((rCur[colNumber] << (int) (7-colNumber%8))) ;
				}

				PixelStorage.a(rCurArray, 0, codeArray, bitmap.Width);
				bitmap.RowRuns[rowNumber] = PixelStorage.CompactRow(codeArray); //write line
			

			} // Output end block		
		}

		/// <summary>
		/// Holds size and resolution read from fixed offsets; before ReadHeader runs, the
		/// resolution is 0/1 per inch.
		/// </summary>
		class InterpressHeader : FormatInfoBase
		{
			public short Width; // HSize
			public short Height; // VSize
			public ImGearResolution Resolution;

			public InterpressHeader()
			{
				Resolution.Units = ImGearResolutionUnits.INCHES;
				Resolution.XNumerator = Resolution.YNumerator = 0;
				Resolution.XDenominator = Resolution.YDenominator = 1;
			}
			public void ReadHeader(EndianStream stream)
			{
				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
				stream.Seek(474, IGSeekOrigin.BEGIN);
				this.Height = stream.ReadInt16();
				stream.Seek(478, IGSeekOrigin.BEGIN);
				Width = stream.ReadInt16();
				stream.Seek(496, IGSeekOrigin.BEGIN);
				// The numerator at 496 and the denominator at 498 apply to both axes.
				Resolution.YNumerator = Resolution.XNumerator = stream.ReadInt16();
				Resolution.YDenominator = Resolution.XDenominator = stream.ReadInt16();
				// Leaves the stream at 502, where DecodePixels reads its block header.
				stream.Seek(502, IGSeekOrigin.BEGIN);
				Palette = new ImGearRGBQuad[2];
				// Index 0 is white and index 1 is black, so set bits appear black.
				Palette[0].Red = Palette[0].Green = Palette[0].Blue = 0xff;
				Palette[1].Red = Palette[1].Green = Palette[1].Blue = 0x00;
			}

			public override ImGearCompressions CommonCompression
			{
				get { return ImGearCompressions.INTERPRESS;}
			}
		}


		class InterpressOptions : Codecs.FormatOptions
		{
			public InterpressOptions()
			{
			}
		}
	}
}
