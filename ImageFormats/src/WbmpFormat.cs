/*
 * Reads and writes WBMP bitmaps, which hold a type byte, a fixed-header byte, width and height as
 * multi-byte integers, and then one bit per pixel with rows padded to whole bytes. CanBeDetected
 * accepts a stream only when the bytes after the header exactly match the raster size the header
 * implies. DecodeHeader builds a WbmpHeader with a two-entry palette, CreatePage turns it into a
 * one-bit page, and DecodePixels fills that page's rows as compacted runs. WritePage converts the
 * page to one-bit gray and writes the header followed by the row data.
 */
namespace ImageFormats
{
	using System.Collections;
	using System.IO;
	using System;
	using System.Drawing;

	using App.Metadata;
	using Codecs;
	using ImageGear.Core;
	using ImageGear.Formats;

	internal partial class WbmpFormat : RasterFormatBase
	{
		#region Public members

		private partial class WbmpHeader : FormatInfoBase
		{
			#region Public members

			#region ReadFrom & WriteTo functions
			// Reads the image description header from a stream.
			public void ReadFrom(EndianStream stream)
			{
				// Multi-byte integers are stored most significant group first, so the stream is
				// set to big-endian before any field is read.
				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;

				TypeField = stream.ReadByte();			  // Image Type
				FixedHeader = stream.ReadByte();		   // Fixed Header Field

				IGWidth = WbmpFormat.ParseMBI(stream);  // Image Width
				IGHeight = WbmpFormat.ParseMBI(stream);  // Image Height

				// Add a color palette
				Palette = new ImGearRGBQuad[2];

				// Pixel value 0 maps to black and pixel value 1 maps to white.
				Palette[0].Red = Palette[0].Green = Palette[0].Blue = 0x00;
				Palette[1].Red = Palette[1].Green = Palette[1].Blue = 0xFF;
			}

			// Writes ImageDescriptor to a stream
			public void WriteTo(EndianStream stream)
			{
				stream.WriteByteValue((byte)TypeField);
				stream.WriteByteValue((byte)FixedHeader);
				parseMBI(stream, IGWidth);
				parseMBI(stream, IGHeight);
			}

			/// <summary>
			/// Writes the value as seven-bit groups, most significant first, and sets the high bit
			/// on every byte but the last. For 300, log2 gives 8.23, which means 9 bits and two
			/// groups. The first byte is (300 &gt;&gt; 7) | 0x80 = 0x82 and the second is 300 &amp;
			/// 0x7F = 0x2C.
			/// </summary>
			private void parseMBI(EndianStream stream, uint mbival)
			{
				if (mbival != 0)
				{
					// The number of 7-bit fields we have to count...
					double m_7t = System.Math.Log(mbival) / System.Math.Log(2);
					int num7BitFields = (int)m_7t + 1;
					int num8BitFields = (int)(System.Math.Ceiling((double)num7BitFields / 7.0));
					int mv;
					byte bv;

					// We start with the leftmost 7 bit and work our way to the right....
					for (int i = (num8BitFields - 1); i > -1; i--)
					{
						mv = (int)(mbival >> (7 * i)) & 0x7F; // First seven bits
						if (i != 0)
							mv |= 0x80; // Set leftmost bit high if we are not dealing with 
						// the last 7bit field....
						bv = (byte)mv;
						stream.WriteByteValue(bv);
					}
				}
			}
			#endregion

			public override ImGearCompressions CommonCompression
			{
				get
				{
					return ImGearCompressions.NONE;
				}
			}
		}

		private class WbmpFormatOptions : Codecs.FormatOptions
		{
		}

		#endregion

		public WbmpFormat()
		{
			ExecuteOnceListAdd();
			RegisterPlugIn();
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			WbmpHeader wbmpuhdr = (WbmpHeader)formatHeader;

			// Width and height are unsigned, so values above int.MaxValue are rejected before the
			// casts to int below.
			if (wbmpuhdr.IGWidth > int.MaxValue || wbmpuhdr.IGHeight > int.MaxValue)
				ImGearException.ThrowError(
					ImGearErrorCodes.CANT_READ_PIXELS,
					"WBMP image dimensions are out of range.",
					(int)ImGearFormats.WBMP, 0);

			int[] cspaces = { 1 };
			ImGearRasterPage igPage = new ImGearRasterPage(
				(int)wbmpuhdr.IGWidth,
				(int)wbmpuhdr.IGHeight,
				new ImGearColorSpace(ImGearColorSpaceIDs.I), cspaces, false);

			// The header carries no resolution, so the page gets a fixed 3780 per meter on both
			// axes.
			ImGearResolution resolution = new ImGearResolution();
			resolution.Units = ImGearResolutionUnits.METERS;
			resolution.XNumerator = resolution.YNumerator = 3780;
			resolution.XDenominator = resolution.YDenominator = 1;
			igPage.DIB.ImageResolution = resolution;
			igPage.Metadata.Child = wbmpuhdr.Metadata;

			return igPage;
		}

		/// <summary>
		/// Each byte adds its low seven bits to the total. While a byte's high bit is set, the
		/// total shifts left seven places before the next byte is read. For the bytes 0x82 0x2C the
		/// total goes 2, then 256, then 256 + 44 = 300. Reading also stops at the end of the
		/// stream.
		/// </summary>
		private static uint ParseMBI(EndianStream stream)
		{
			uint mVal = 0;
			byte currByte = 0;

			do
			{
				currByte = 0;
				currByte = stream.ReadByte();
				mVal += (uint)(currByte & 0x7F);

				if ((currByte & 0x80) != 0x80)
					break;

				mVal = mVal << 7;

			} while (stream.Position < stream.Length);

			return mVal;
		}

		// Checks whether the stream holds a WBMP image
		public override bool CanBeDetected(EndianStream igStream)
		{
			if (igStream.Length <= 2)
				return false;

			bool isWBMP = false;

			igStream.ByteOrder = IGByteOrder.BIG_ENDIAN;
			// Skips the type byte and the fixed-header byte to reach the width and height.
			igStream.Seek(2, IGSeekOrigin.BEGIN);

			uint mVal = ParseMBI(igStream);
			uint nVal = ParseMBI(igStream);

			long actualImageDataBytes = igStream.Length - igStream.Position;

			// Each row needs width/8 bytes rounded up, times the number of rows. Width 10 and
			// height 3 need 2 * 3 = 6 bytes, and only an exact match with the remaining length
			// counts as WBMP.
			long wbmpBytes = ((long)((mVal / 8) + (((mVal % 8) > 0) ? 1 : 0)) * (long)nVal);

			if (wbmpBytes == actualImageDataBytes)
				isWBMP = true;

			return isWBMP;
		}

		public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			WbmpHeader hdr = new WbmpHeader();
			hdr.ReadFrom(stream);
			// The metadata tree is built only on request, and CreatePage attaches the header's
			// metadata to the new page.
			if (ReadMetaData == true)
			{
				hdr.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearWBMP, (int)ImGearFormats.WBMP);
			}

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

		private void WritePageHeader(ImGearRasterPage pageImage, EndianStream stream)
		{
			WbmpHeader wbmpuhdr = new WbmpHeader();
			// New files are written with type 0 and a zero fixed-header byte.
			wbmpuhdr.TypeField = 0;
			wbmpuhdr.FixedHeader = 0;
			wbmpuhdr.IGWidth = (uint)pageImage.DIB.Width;
			wbmpuhdr.IGHeight = (uint)pageImage.DIB.Height;

			wbmpuhdr.WriteTo(stream);
		}

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression,
			ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			// A null result means the page could not be mapped onto the format offered by
			// PrepareSavingParams, so an error is thrown before anything is written.
			using (ConversionResult igCSpaceStuffs = GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (igCSpaceStuffs == null)
					ImGearException.ThrowError(
						ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE,
						"The image is incompatible with the output format and/or compression.",
						(int)ImGearFormats.WBMP, (int)compression);

				WritePageHeader(page, stream);
				WritePageData(page, stream, igCSpaceStuffs);
			}
		}

		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			ArrayList formatcs = new ArrayList();
			formatcs.Add(new PixelFormat(
				ImGearColorSpaceIDs.I, 1, 0, null));

			ConversionResult igCSpaceSavingStuffs = (ConversionResult)RasterConversion.PrepareForSave(
				page, formatcs, saveOptions, allocateBuffers);

			return igCSpaceSavingStuffs;
		}

		public override void DecodePixels(ImGearRasterPage igPage, EndianStream stream,  FormatInfoBase UniHdr)
		{
			WbmpHeader wbmpuhdr = (WbmpHeader)UniHdr;

			#region Prepare variables for reading image bytes
			RunLengthDib dib = (RunLengthDib)igPage.DIB;

			// The buffer is sized to a 32-bit-aligned row, which is at least the number of bytes
			// read per row. For width 10 it is (41 & -32) >> 3 = 4 bytes, while only 2 are read.
			int bytesPerRow = (int)((wbmpuhdr.IGWidth + 31 & -32) >> 3);
			byte[] tmpRead = new byte[bytesPerRow];

			int[] decoded_row = PixelStorage.CreateRowBuffer(dib.Width);

			// Calculate how many columns of bytes a row in the WBMP's image raster has (width % 8 != 0 ? width /8 +1 
			//                                                                            : width / 8)
			int unsignedColumnCount = (int)(wbmpuhdr.IGWidth / 8);
			if ((wbmpuhdr.IGWidth % 8) > 0)
				unsignedColumnCount++;
			#endregion

			try
			{
				// Each row is read, expanded into decoded_row, and then stored compacted in
				// RowRuns.
				for (int currRow = 0; currRow < dib.Height; currRow++)
				{
					// Get all bytes for a row
					stream.Read(tmpRead, 0, unsignedColumnCount);
					// Parse row
					PixelStorage.a(tmpRead, 0, decoded_row, dib.Width);
					// Store row
					dib.RowRuns[currRow] = PixelStorage.CompactRow(decoded_row);
				}
			}
			catch (System.IO.EndOfStreamException)
			{
				// Running out of data only raises a warning, and this loop leaves the rows after
				// the failure unset.
				ImGearWarning.Warning(
					ImGearErrorCodes.CANT_READ_PIXELS,
					"WBMP file pixel data read failed.");
			}
			finally
			{
				// The stream is rewound to its start whether or not decoding succeeded.
				stream.Seek(0, IGSeekOrigin.BEGIN);
			}
		}

		private void RegisterPlugIn()
		{
		}

		#endregion
	} //class WbmpFormat
} //namespace ImageFormats
