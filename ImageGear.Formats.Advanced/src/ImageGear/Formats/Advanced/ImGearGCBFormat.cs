using System;
using System.Collections;

using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;
using Codecs;

namespace ImageGear.Formats.Advanced
{
	#region ImGearGCBFormat class

	/// <summary>
	/// XBitMap, XBM, image format handler.
	/// </summary>
	internal class ImGearGCBFormat : RasterFormatBase
	{
		/// <summary>
		/// Element type of the pixel array, set by ImGearGCBHeader.Read; PIXEL_SHORT makes
		/// ReadHexData take two bytes from each "0x" token, while PIXEL_UNKNOWN and PIXEL_CHAR take
		/// one.
		/// </summary>
		public enum PixelType
		{
			PIXEL_UNKNOWN = 0,
			PIXEL_SHORT = 1,
			PIXEL_CHAR = 2
		};

		#region ImGearGCBHeader class

		/// <summary>
		/// Header data for one image, filled by Read from the text, or left at its defaults when a
		/// page is being written.
		/// </summary>
		public class ImGearGCBHeader : FormatInfoBase
		{
			public int Width;
			public int Height;
			public PixelType FileType;
			public ImGearResolution Resolution;

			//-----------------------------------
			public ImGearGCBHeader()
			{
				// The text holds no resolution, so every page gets a default of 300 per inch on
				// both axes.
				Resolution = new ImGearResolution();
				Resolution.Units = ImGearResolutionUnits.INCHES;
				Resolution.XNumerator = Resolution.YNumerator = 300;
				Resolution.XDenominator = Resolution.YDenominator = 1;
			}

			//-----------------------------------
			private int ReadNumber(EndianStream stream)
			{
				int val = 0;
				byte Byte;

				// Skips bytes until the first decimal digit, stopping anyway near the end of the
				// stream.
				do
				{
					Byte = stream.ReadByte();
					if (Byte >= '0' && Byte <= '9')
						break;
				} while (stream.Position < stream.Length - 1);

				val = Byte - '0';

				// Keeps folding in bytes that lie strictly between ')' and '@'; the first byte
				// outside that range is consumed and ends the number. For "_width 16\n" the digits
				// give 1, then 16, and the newline stops the loop.
				do
				{
					Byte = stream.ReadByte();
					if (Byte > ')' && Byte < '@')
						val = val * 10 + Byte - '0';

					if (Byte <= ')' || Byte >= '@')
						break;
				} while (stream.Position < stream.Length - 1);

				return val;
			}

			//-----------------------------------
			private int ReadDefineValue(EndianStream stream, string name)
			{
				int val = 0;

				// Searches forward from the current position with no bound; if the name is absent,
				// the value stays 0.
				if (ImGearGCBFormat.FindString(stream, name, 0))
					val = ReadNumber(stream);

				return val;
			}

			//-----------------------------------
			public void Read(EndianStream stream)
			{
				// Width must be read before height, because each search resumes where the last one
				// ended.
				Width = ReadDefineValue(stream, "_width");
				Height = ReadDefineValue(stream, "_height");

				// A missing define yields 0, so this also rejects text that lacks either size
				// line.
				if (Height == 0 || Width == 0)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS);

				// res marks the point from which the element type is searched; each failed bounded
				// search below has moved the stream, so it is rewound to res.
				ImGearGCBFormat.FindString(stream, "bits[]", 0);
				long res = stream.Position;

				// The bound is the pattern length plus 5, so "char" must start within 9 bytes; if
				// found, res moves past it.
				if (ImGearGCBFormat.FindString(stream, "char", "char".Length + 5))
					res = stream.Position;

				stream.Seek(res, IGSeekOrigin.BEGIN);

				// If neither "unsigned short" nor "unsigned char" is found within its bound,
				// FileType keeps its default PIXEL_UNKNOWN, which reads like PIXEL_CHAR.
				if (ImGearGCBFormat.FindString(stream, "unsigned short", "unsigned short".Length + 5))
					FileType = PixelType.PIXEL_SHORT;
				else
				{
					stream.Seek(res, IGSeekOrigin.BEGIN);

					if (ImGearGCBFormat.FindString(stream, "unsigned char", "unsigned char".Length + 5))
						FileType = PixelType.PIXEL_CHAR;
					else
						stream.Seek(res, IGSeekOrigin.BEGIN);
				}

				// Two-entry palette: index 0 is white and index 1 is black.
				base.Palette = new ImGearRGBQuad[2];
				base.Palette[0].Blue = base.Palette[0].Green = base.Palette[0].Red = 255;
				base.Palette[1].Blue = base.Palette[1].Green = base.Palette[1].Red = 0;
			}

			//-----------------------------------
			public override ImGearCompressions CommonCompression
			{
				get
				{
					return ImGearCompressions.NONE;
				}
			}
		}

		#endregion  // end of ImGearGCBHeader class

		#region ImGearGCBStructure class
		
		public class ImGearGCBStructure : FormatOptions
		{
		}

		#endregion  // end of ImGearGCBStructure class

		#region Constants

		/// <summary>
		/// Text pieces from which FillxBMInfoHeader builds the header lines on save;
		/// HEXA_SYMBOLS_PER_LINE also serves as the nibble limit in HexValue.
		/// </summary>
		const string DEFINE = "#define";
		const string WIDTH = "width";
		const string HEIGHT = "heigh";
		const string STATIC = "static";
		const string CHAR = "char";
		const string SHORT = "short";
		const string UNSIGNED = "unsigned";
		const string HEXA_PREFIX = "0x";
		const int HEXA_SYMBOLS_PER_LINE = 16;

		#endregion	// end of Constants

		/// <summary>
		/// Every line written on save ends with CR LF.
		/// </summary>
		protected byte[] EndOfLine = new byte[] {13, 10};

		// The compressions the format supports, as InitFormatInfo names them (the core's format base
		// keeps no such field).
		protected string SupportedCompressions;

		/// <summary>
		/// Lookup table indexed by a character's byte value; HexValue combines two entries into one
		/// byte, and only entries from 0 to 15 count as digits.
		/// </summary>
		protected int[] hBuff = new int[] {
			-3 /*00*/, -3 /*01*/, -3 /*02*/, -3 /*03*/,
			-3 /*04*/, -3 /*05*/, -3 /*06*/, -3 /*07*/,
			-3 /*08*/, -2 /*09*/, -2 /*0A*/, -3 /*0B*/,
			-3 /*0C*/, -2 /*0D*/, -3 /*0E*/, -3 /*0F*/, 
			-3 /*10*/, -3 /*11*/, -3 /*12*/, -3 /*13*/, 
			-3 /*14*/, -3 /*15*/, -3 /*16*/, -3 /*17*/, 
			-3 /*18*/, -3 /*19*/, -3 /*1A*/, -3 /*1B*/, 
			-3 /*1C*/, -3 /*1D*/, -3 /*1E*/, -3 /*1F*/, 
			-2 /*20*/, -3 /*21*/, -3 /*22*/, -3 /*23*/, 
			-3 /*24*/, -3 /*25*/, -3 /*26*/, -3 /*27*/, 
			-3 /*28*/, -3 /*29*/, -3 /*2A*/, -3 /*2B*/, 
			-2 /*2C*/, -3 /*2D*/, -3 /*2E*/, -3 /*2F*/,
			 0 /*30*/,  8 /*31*/,  4 /*32*/, 12 /*33*/, 
			 2 /*34*/, 10 /*35*/,  6 /*36*/, 14 /*37*/, 
			 1 /*38*/,  9 /*39*/, -3 /*3A*/, -3 /*3B*/,
			-3 /*3C*/, -3 /*3D*/, -3 /*3E*/, -3 /*3F*/, 
			-3 /*40*/,  5 /*41*/, 13 /*42*/,  3 /*43*/, 
			11 /*44*/,  7 /*45*/, 15 /*46*/, -3 /*47*/,
			-3 /*48*/, -3 /*49*/, -3 /*4A*/, -3 /*4B*/,
			-3 /*4C*/, -3 /*4D*/, -3 /*4E*/, -3 /*4F*/,
			-3 /*50*/, -3 /*51*/, -3 /*52*/, -3 /*53*/,
			-3 /*54*/, -3 /*55*/, -3 /*56*/, -3 /*57*/,
			-3 /*58*/, -3 /*59*/, -3 /*5A*/, -3 /*5B*/,
			-3 /*5C*/, -3 /*5D*/, -3 /*5E*/, -3 /*5F*/,
			-3 /*60*/,  5 /*61*/, 13 /*62*/,  3 /*63*/,
			 11 /*64*/, 7 /*65*/, 15 /*66*/, -3 /*67*/,
			-3 /*68*/, -3 /*69*/, -3 /*6A*/, -3 /*6B*/,
			-3 /*6C*/, -3 /*6D*/, -3 /*6E*/, -3 /*6F*/,
			-3 /*70*/, -3 /*71*/, -3 /*72*/, -3 /*73*/,
			-3 /*74*/, -3 /*75*/, -3 /*76*/, -3 /*77*/,
			-3 /*78*/, -3 /*79*/, -3 /*7A*/, -3 /*7B*/,
			-3 /*7C*/, -3 /*7D*/, -3 /*7E*/, -3 /*7F*/,
			-1 /*80*/, -3 /*81*/, -3 /*82*/, -3 /*83*/,
			-3 /*84*/, -2 /*85*/, -3 /*86*/, -3 /*87*/,
			-3 /*88*/, -3 /*89*/, -3 /*8A*/, -3 /*8B*/,
			-3 /*8C*/, -3 /*8D*/, -3 /*8E*/, -3 /*8F*/,
			-3 /*90*/, -3 /*91*/, -3 /*92*/, -3 /*93*/,
			-3 /*94*/, -3 /*95*/, -3 /*96*/, -3 /*97*/,
			-3 /*98*/, -3 /*99*/, -3 /*9A*/, -3 /*9B*/,
			-3 /*9C*/, -3 /*9D*/, -3 /*9E*/, -3 /*9F*/,
			-3 /*a0*/, -3 /*a1*/, -3 /*a2*/, -3 /*a3*/,
			-3 /*a4*/, -3 /*a5*/, -3 /*a6*/, -3 /*a7*/,
			-3 /*a8*/, -3 /*a9*/, -3 /*aA*/, -3 /*aB*/,
			-3 /*aC*/, -3 /*aD*/, -3 /*aE*/, -3 /*aF*/,
			-3 /*b0*/, -3 /*b1*/, -3 /*b2*/, -3 /*b3*/,
			-3 /*b4*/, -3 /*b5*/, -3 /*b6*/, -3 /*b7*/,
			-3 /*b8*/, -3 /*b9*/, -3 /*bA*/, -3 /*bB*/,
			-3 /*bC*/, -3 /*bD*/, -3 /*bE*/, -3 /*bF*/,
			-3 /*c0*/, -3 /*c1*/, -3 /*c2*/, -3 /*c3*/,
			-3 /*c4*/, -3 /*c5*/, -3 /*c6*/, -3 /*c7*/,
			-3 /*c8*/, -3 /*c9*/, -3 /*cA*/, -3 /*cB*/,
			-3 /*cC*/, -3 /*cD*/, -3 /*cE*/, -3 /*cF*/,
			-3 /*d0*/, -3 /*d1*/, -3 /*d2*/, -3 /*d3*/,
			-3 /*d4*/, -3 /*d5*/, -3 /*d6*/, -3 /*d7*/,
			-3 /*d8*/, -3 /*d9*/, -3 /*dA*/, -3 /*dB*/,
			-3 /*dC*/, -3 /*dD*/, -3 /*dE*/, -3 /*dF*/,
			-3 /*e0*/, -3 /*e1*/, -3 /*e2*/, -3 /*e3*/,
			-3 /*e4*/, -3 /*e5*/, -3 /*e6*/, -3 /*e7*/,
			-3 /*e8*/, -3 /*e9*/, -3 /*eA*/, -3 /*eB*/,
			-3 /*eC*/, -3 /*eD*/, -3 /*eE*/, -3 /*eF*/,
			-3 /*f0*/, -3 /*f1*/, -3 /*f2*/, -3 /*f3*/,
			-3 /*f4*/, -3 /*f5*/, -3 /*f6*/, -3 /*f7*/,
			-3 /*f8*/, -3 /*f9*/, -3 /*fA*/, -3 /*fB*/,
			-3 /*fC*/, -3 /*fD*/, -3 /*fE*/, -3 /*fF*/
		};

		//-----------------------------------
		public ImGearGCBFormat()
		{
			InitFormatInfo();
			InitFormatOptions();
		}

		//-----------------------------------
		private void InitFormatOptions()
		{
		}

		//-----------------------------------
		private void InitFormatInfo()
		{
			base.formatId = ImGearFormats.XBM;
			formatName = SRes.String(SRes.FORMAT_NAME_9);
			fullFormatName = SRes.String(SRes.FORMAT_DESCR_9);
			SupportedCompressions = SRes.String(SRes.FORMAT_COMPS_9);
			defaultFileExtension = SRes.String(SRes.FORMAT_DEFEXT_9);
		}

		//-----------------------------------
		public static bool FindString(EndianStream stream, string strFind, int Count)
		{
			bool found = false;

			byte[] buff = new byte[strFind.Length];
			string str;
			// A Count of 0 means no bound; otherwise Count is the total number of bytes the search
			// may read, including the first Length-1 bytes.
			bool FindLimit = (Count == 0) ? false : true;

			// Pre-fills the window from index 1, so the first shift followed by one read gives a
			// full window.
			stream.Read(buff, 1, buff.Length - 1);
			if (FindLimit)
				Count -= (buff.Length - 1);
			// Sliding window: shift left by one, append the next byte, and compare the window with
			// the pattern. For "char" with a Count of 9, 3 bytes are read first, leaving 6, so
			// matches starting within the first 6 bytes are found.
			do
			{
				for (int i = 0; i < buff.Length - 1; i++)
					buff[i] = buff[i + 1];

				buff[buff.Length - 1] = stream.ReadByte();

				str = System.Text.Encoding.ASCII.GetString(buff, 0, strFind.Length);
				if (String.Compare(str, strFind) == 0)
					found = true;

				// Because found is set before the bound is checked, a match on the last permitted
				// byte still counts.
				if (FindLimit)
				{
					Count--;
					if (Count == 0)
						break;
				}

				if (found)
					break;
			} while (stream.Position < stream.Length - 1);

			// Reaching the next-to-last byte of the stream raises an incomplete-stream error,
			// whether or not a match was found.
			if (stream.Position == stream.Length - 1)
				ImGearException.ThrowError(ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "i_end_of_file");

			return found;
		}

		//-----------------------------------
		public override FormatOptions GetOptions()
		{
			ImGearGCBStructure Structure = new ImGearGCBStructure();
			return Structure;
		}

		//-----------------------------------
		// An XBM file holds one image.
		public override int GetPageCount(EndianStream stream, FormatOptions pStructure)
		{
			// Only one image is ever reported.
			return 1;
		}

		//-----------------------------------
		public int GetOptimalStripSize(EndianStream stream, FormatOptions pStructure)
		{
			// One row per strip.
			return 1;
		}

		//-----------------------------------
		public override ConversionResult PrepareSavingParams(ImGearRasterPage rasterPage,
			FormatOptions pStructure, ImGearCompressions compression,
			ImGearSaveOptions saveOptions, bool CheckOnPlatform)
		{
			ImGearGCBStructure gcbStruct = (ImGearGCBStructure)pStructure;
			ArrayList compPalette = new ArrayList();

			compPalette.Add(new PixelFormat(ImGearColorSpaceIDs.I,
				1, 0, null));

			ConversionResult compObj = RasterConversion.PrepareForSave(rasterPage, compPalette,
				saveOptions, CheckOnPlatform);

			return compObj;
		}

		//-----------------------------------
		private void CreateXBMInfoHeaderText(EndianStream stream, string strDescription)
		{
			byte[] buffer = System.Text.Encoding.ASCII.GetBytes(strDescription);
			stream.WriteBytes(buffer);
		}

		//-----------------------------------
		private void FillxBMInfoHeader(ImGearRasterPage rasterPage, EndianStream stream)
		{
			byte[] so;

			// Writes "#define " + WIDTH + "_" + the resource key name + " ", then the pixel width
			// and CR LF. The height line that follows is built the same way.
			string s = ImGearGCBFormat.DEFINE + " " + ImGearGCBFormat.WIDTH + "_" + SRes.String(SRes.KEY_RASTER)
				+ " ";
			CreateXBMInfoHeaderText(stream, s);

			so = System.Text.Encoding.ASCII.GetBytes( rasterPage.DIB.Width.ToString() );
			
			stream.WriteBytes(so);
			stream.WriteBytes(EndOfLine);

			s = ImGearGCBFormat.DEFINE + " " + ImGearGCBFormat.HEIGHT + "_" + SRes.String(SRes.KEY_RASTER)
				+ " ";
			CreateXBMInfoHeaderText(stream, s);

			so = System.Text.Encoding.ASCII.GetBytes( rasterPage.DIB.Height.ToString() );
			stream.WriteBytes(so);
			stream.WriteBytes(EndOfLine);

			// Opens the array declaration, always as unsigned char, so rows are written one byte
			// per token.
			s = ImGearGCBFormat.STATIC + " "  + ImGearGCBFormat.UNSIGNED + " "  + ImGearGCBFormat.CHAR + " "
				+ "bits[] = {";
			CreateXBMInfoHeaderText(stream, s);
			stream.WriteBytes(EndOfLine);
		}

		//-----------------------------------
		private void WriteHexByte(EndianStream stream, byte buff)
		{
			int i;
			int nBits = 8;
			byte mask = 0xFF;

			// Builds mask as buff with its bit order reversed: each clear bit i of buff clears bit
			// 7-i of the all-ones mask. For buff = 0x01, bits 1 to 7 clear mask bits 6 to 0,
			// leaving 0x80.
			for (i = 0; i < nBits; i++)
			{
				if ((buff & (1 << i)) == 0)
					mask ^= (byte)(((byte)1) << (nBits - i - 1));
			}

			// Writes the high and then the low nibble of mask as lowercase hex digits.
			byte hByte = (byte)((mask & 0xF0) >> 4);
			
			if (hByte < 10)
				hByte = (byte)('0' + hByte);
			else
				hByte = (byte)('a' + hByte - 10);

			byte lByte = (byte)(mask & 0x0F);

			if (lByte < 10)
				lByte = (byte)('0' + lByte);
			else
				lByte = (byte)('a' + lByte - 10);

			stream.WriteByteValue((byte)hByte);
			stream.WriteByteValue((byte)lByte);
		}

		//-----------------------------------
		private void WriteHexBity(EndianStream stream, byte bt)
		{
			// Each byte is written as "0x", two hex digits and ", ".
			CreateXBMInfoHeaderText(stream, "0x");
			WriteHexByte(stream, bt);
			CreateXBMInfoHeaderText(stream, ", ");
		}

		//-----------------------------------
		private void WritexBMByteBuff(EndianStream stream, byte[] buffer, int nBytes, ref int HexItem)
		{
			// HexItem is kept across calls by ref, so line breaks follow a running token count,
			// not row ends. A leading space is written only while HexItem is 0, and a line break
			// comes after the token written at HexItem 16, after which the count resumes at 1. So
			// the first line holds 17 tokens and later lines hold 16.
			int i = 0;
			while (i < nBytes)
			{
				if (HexItem == 0)
					stream.WriteByteValue((byte)' ');

				WriteHexBity(stream, buffer[i]);

				if (HexItem == 16)
				{
					HexItem = 0;
					stream.WriteBytes(EndOfLine);
				}
				i += 1; HexItem += 1;
			}
		}

		//-----------------------------------
		private void WritePixelData(ImGearRasterPage rasterPage, EndianStream stream, ImGearGCBStructure pStructure,
			ConversionResult compObj, ImGearGCBHeader gcbHeader)
		{
			// BytesPerScrLine is the width in bytes rounded up; memBytesPerScrLine is padded to 4
			// bytes. For a width of 10 these are 2 and 4, and only the first 2 bytes of each row
			// are written.
			int BytesPerScrLine = ((rasterPage.DIB.Width % 8) == 0) ? 
				(rasterPage.DIB.Width / 8) : 
				((int)(rasterPage.DIB.Width / 8) + 1);
			int memBytesPerScrLine = ImGearGCBFormat.AlignedWidthBytes(rasterPage.DIB.Width, 1);

			byte[] memBuffer = new byte[memBytesPerScrLine];

			ImGearArrayRef target;
			byte[] array;
			int HexItem = 0;
			for (int nYs = 0; nYs < rasterPage.DIB.Height; nYs++)
			{
				// Fetches the converted row and unpacks it into one bit per pixel in memBuffer.
				target = compObj.RowFetcher(rasterPage.DIB, nYs, compObj);
				PixelStorage.UnpackRow((int[])target.Content, memBuffer, target.Offset, memBytesPerScrLine);

				array = (byte[])memBuffer;
				WritexBMByteBuff(stream, array, BytesPerScrLine, ref HexItem);
			}
		}

		//-----------------------------------
		public override void WritePage(ImGearRasterPage rasterPage, EndianStream stream, int page_num, 
			ImGearCompressions eComp, ImGearSavingModes eMode, ImGearSaveOptions saveOptions, FormatOptions pStructure)
		{
			ImGearGCBStructure gcbStruct = (ImGearGCBStructure)pStructure;

			// A null result means the page cannot be saved in this format with the requested
			// compression.
			ConversionResult compObject = base.GetSavingParams(rasterPage, pStructure, eComp, saveOptions);
			if (compObject == null)
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION,
					SRes.String(SRes.KEY_FMT_WRITE_IMPOSSIBLE), (int)ImGearFormats.XBM, (int)eComp);

			// The using block disposes the conversion object once writing ends, including when it
			// fails.
			using (compObject)
			{

			ImGearGCBHeader newHeader = new ImGearGCBHeader();

			FillxBMInfoHeader(rasterPage, stream);
			WritePixelData(rasterPage, stream, gcbStruct, compObject, newHeader);
			
			// Steps back one byte so that "};" overwrites the last byte written by the pixel data.
			stream.Seek(-1, IGSeekOrigin.CURRENT);
			CreateXBMInfoHeaderText(stream, "};");
			stream.WriteBytes(EndOfLine);

			}	// end of "using"
		}

		//-----------------------------------
		public override ImGearRasterPage CreatePage(FormatInfoBase pHeader)
		{
			ImGearGCBHeader gcbHeader = (ImGearGCBHeader)pHeader;
			ImGearRasterPage rasterPage = null;

			int[] DimOrder = new int[] {1};
			
			rasterPage = new ImGearRasterPage(gcbHeader.Width, gcbHeader.Height,
				new ImGearColorSpace(ImGearColorSpaceIDs.I), DimOrder, false);

			rasterPage.DIB.ImageResolution = gcbHeader.Resolution;
			// Metadata exists only when DecodeHeader was asked to read it.
			rasterPage.Metadata.Child = gcbHeader.Metadata;

			return rasterPage;
		}

		//-----------------------------------
		public override bool CanBeDetected(EndianStream stream)
		{
			bool result = false;

			int i;

			int buffSize = 50;
			byte[] buff = new byte[buffSize];
			Array.Clear(buff, 0, buff.Length);

			// Detection needs more than 50 bytes and reads 50 of them from the current position.
			if (stream.Length > buffSize)
			{
				stream.Read(buff, 0, buff.Length);
				if (buff[0] == '#' && 
					buff[1] == 'd' &&
					buff[2] == 'e' &&
					buff[3] == 'f' &&
					buff[4] == 'i' &&
					buff[5] == 'n' &&
					buff[6] == 'e')
				{   
					// After "#define" and at least one space or tab, skips the rest of the
					// whitespace, then scans to the end of the macro name.
					if (buff[7] == ' ' || buff[7] == '\t')
					{
						for (i = 7; i < buff.Length; i++)
						{
							if (buff[i] != ' ' && buff[i] != '\t')
								break;
						}

						for (; i < buff.Length; i++)
						{
							if (buff[i] == ' ' || buff[i] == '\t')
								break;
						}

						// The name must end in "_width" with a non-blank byte before it. For
						// "#define foo_width 16", i stops at 17, the space after the name, and
						// bytes 10 to 16 are "o_width". If the name reaches the end of the buffer,
						// i is 50.
						if (buff[i - 7] != ' ' && buff[i - 7] != '\t' && 
							buff[i - 6] == '_' && buff[i - 5] == 'w' && buff[i - 4] == 'i' && 
							buff[i - 3] == 'd' && buff[i - 2] == 't' && buff[i - 1] == 'h')
							result = true;
					}
				}
			}

			return result;
		}

		//-----------------------------------
		public override FormatInfoBase DecodeHeader(EndianStream stream,
			int page_num, bool fReadMetadata, FormatOptions pHeader)
		{
			ImGearGCBHeader newHeader = new ImGearGCBHeader();

			// Reads the header from the stream's current position and leaves the stream past the
			// type search, where pixel decoding goes on.
			newHeader.Read(stream);
			
			if (fReadMetadata)
			{
				newHeader.Metadata = new ImGearMetadataTree((ImGearMetadataFormats)ImGearFormats.XBM,
					(int)ImGearFormats.XBM);
			}

			return newHeader;
		}

		//-----------------------------------
		private static int AlignedWidthBytes(int width, int bits_per_pixel)
		{ 
			// Rounds the row bit count up to a multiple of 32 and returns bytes: for width 10 and
			// 1 bit, (10+31)&~31 = 32 bits, or 4 bytes.
			return( ((width * bits_per_pixel + 31) & ~31) >> 3 ) ;
		}

		//-----------------------------------
		private byte HexValue(EndianStream stream)
		{
			byte hexValue = (byte)0;

			byte c1, c2;
			c1 = stream.ReadByte(); c2 = stream.ReadByte();

			// Negative table entries wrap above 15 when cast to byte. The pair gives a byte if
			// either entry is a valid nibble; the second character's entry fills the high nibble
			// and the first fills the low nibble.
			byte b1 = (byte)hBuff[c1];
			byte b2 = (byte)hBuff[c2];
			if (b1 < HEXA_SYMBOLS_PER_LINE || b2 < HEXA_SYMBOLS_PER_LINE)
				hexValue = (byte)((b2 << 4) | b1);

			return hexValue;
		}

		//-----------------------------------
		private void ReadHexData(EndianStream stream, int WidthBytes, ImGearGCBHeader gcbHeader,
			byte[] memBuffer)
		{
			int index = 0;
			while (index < WidthBytes)
			{
				// Each byte, or each pair of bytes when the type is short, must follow a "0x"
				// token. If no token is found, the rest of the buffer keeps the previous row's
				// bytes.
				if (!FindString(stream, "0x", 0))
					break;

				memBuffer[index++] = HexValue(stream);

				if (gcbHeader.FileType == PixelType.PIXEL_SHORT)
					memBuffer[index++] = HexValue(stream);
			}
		}

		//-----------------------------------
		public override void DecodePixels(ImGearRasterPage rasterPage, EndianStream stream, FormatInfoBase pHeader)
		{
			ImGearGCBHeader gcbHeader = (ImGearGCBHeader)pHeader;

			// The page is expected to use run-length rows: each decoded row is packed and stored
			// in RowRuns.
			RunLengthDib dib = (RunLengthDib)rasterPage.DIB;

			int BytesPerScrLine = ((dib.Width % 8) == 0) ? 
				(dib.Width / 8) : ((dib.Width / 8) + 1);
			int memBytesPerScrLine = ImGearGCBFormat.AlignedWidthBytes(dib.Width, 1);
			byte[] memBuffer = new byte[memBytesPerScrLine];
			int[] lineM = PixelStorage.CreateRowBuffer(dib.Width);

			// A truncated stream ends decoding with a warning instead of an exception. The stream
			// is always rewound to its start afterwards.
			try
			{
				int nYs;
				for (nYs = 0; nYs < dib.Height; nYs++)
				{
					ReadHexData(stream, BytesPerScrLine, gcbHeader, memBuffer);
					PixelStorage.a(memBuffer, 0, lineM, dib.Width);

					dib.RowRuns[nYs] = PixelStorage.PackRow(lineM);
				}
			}
			catch (System.IO.EndOfStreamException)
			{
				ImGearWarning.Warning(ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "i_unexpected_eof");
			}
			finally
			{
				stream.Seek(0, IGSeekOrigin.BEGIN);
			}
		}
	}

	#endregion
}
