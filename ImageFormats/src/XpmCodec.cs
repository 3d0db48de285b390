#region using

using System;
using System.Collections;
using System.Text;

using ImageGear.Formats;
using ImageGear.Core;
using App.Metadata;
using Codecs;

#endregion

#pragma warning disable 1591 // disable warnings on XML comments not present
#pragma warning disable 1587 

namespace ImageFormats
{
	/// <summary>
	/// Reader and writer of XPM images.
	/// </summary>
	internal partial class XpmCodec : RasterFormatBase
	{
		private void init_current_bit_depths()
		{
		}

		public XpmCodec() 
		{
			cr_lf_code = new byte[2]{13, 10};
			InitParameters();
			init_current_bit_depths();
		}

		/// <summary>
		/// Skips lines until one longer than seven characters has a digit after its first
		/// character, and returns that line as the header values line. The loop only ends on such a
		/// line.
		/// </summary>
		private static string GetPixelsString(EndianStream Stream)
		{			
			// Get string with pixels from the stream according to Xpm Document Type
			string selStr = get_line_of_symbols(Stream);     //get the first line in file from '"' to the end
			bool start = false;
			while(start == false)
			{
				if(selStr.Length > 7) //width and height can take not more then 3 chars, but "/* XPM */" is
				{
					// check is there a digit in the line (for skip the unnamed start is "/*_XPM_*/"
					for(int i = 1; i < selStr.Length; i++)
					{
						// Index 0 is skipped, so a digit as the first character does not count.
						if (Char.IsDigit(selStr[i]))
							start = true;
					}
					if(start == false)        // If there was not any digit we need to read next line
						selStr = get_line_of_symbols(Stream);
				}
				else
					selStr = get_line_of_symbols(Stream);
			}
			return selStr;                  		
		}
		
		/// <summary>
		/// Returns bytes of current line and move the file pointer to the next XPM pixel line
		/// </summary>
		/// <param name="Stream"></param>
		/// <returns>bytes of current line</returns>
		private static Byte[] GetPixelsLine(EndianStream Stream)
		{
			// Get string with pixels from the stream according to Xpm Document Type
			string selStr = get_line_of_symbols(Stream);
			// Empty lines between rows are skipped. The returned bytes still include the opening
			// quote, which DecodePixels checks and steps over.
			for(; selStr.Length == 0; selStr = get_line_of_symbols(Stream)){;}

			return TextCodec.GetDefaultBytes(selStr);
		}
			
		/// <summary>
		/// return string from symbols of line_number
		/// </summary>
		/// <param name="us_str"></param>
		/// <param name="start"></param>
		/// <param name="most_of_char"></param>
		/// <returns></returns>
		private static string GetSubString(string us_str, int start, int most_of_char)
		{			
			// Copies exactly most_of_char characters from start. CopyTo throws
			// ArgumentOutOfRangeException if that runs past the end of us_str.
			char[] ch_arr;
			ch_arr = new char[most_of_char];
			// With most_of_char 0 the loop never runs and null is returned, not an empty string.
			string result = null;
			us_str.CopyTo(start, ch_arr, 0, most_of_char);
			for(int i=0; i<most_of_char; i++)
			{
				result += ch_arr[i].ToString();
			}
			return result;
		}
		
		/// <summary>
		/// Return line from XPM file
		/// </summary>
		/// <param name="Stream"></param>
		/// <returns>string with line</returns>
		private static string get_line_of_symbols(EndianStream Stream)
		{
			// skip comments
			string line = get_next_line(Stream);
			// A line containing the comment opener is dropped, together with every line up to and
			// including the one with COMMENT_END, and the line after that is returned. A comment
			// that opens and closes on one line drops only that line, and any other text on these
			// lines is lost.
			if(line.IndexOf("/*") != -1)
			{
				// this line has comments
				while(line.IndexOf(COMMENT_END) == -1)
					line = get_next_line(Stream);
				
				line = get_next_line(Stream);
			}
			return line;
		}

		/// <summary>
		/// this function from current stream pos read data until meet \n or end of file 
		/// and return readed string. don't take \n it self to the return string
		/// </summary>
		/// <param name="Stream"></param>
		/// <returns></returns>
		private static string get_next_line(EndianStream Stream)
		{
			// Reads up to the next LF and returns the text without the LF or a CR just before it,
			// leaving the stream just past the LF. The loop never reads once Position reaches
			// Length - 1. Returns null if the position is already beyond Length - 1.
			string result = null;
			long save_pos = Stream.Position;
			byte next_byte = 0;
			byte cur_byte = 0;

			do
			{
				cur_byte = next_byte;
				if(Stream.Position < Stream.Length - 1)
				{
					next_byte = (byte)Stream.ReadByte();
				}
			}
			while(next_byte != 0x0a && Stream.Position < Stream.Length - 1);
			
			if((next_byte == 0x0a) || (Stream.Position == Stream.Length - 1))
			{
				//	go back data lenght of result string
				int diff = (cur_byte == 0x0D)?2:1;
				byte[] buffer;
				long save_end_pos = Stream.Position;
				// The line is re-read as one block from save_pos once its end is known. The
				// position is then put back after the terminator.
				Stream.Seek(save_pos, IGSeekOrigin.BEGIN);
				buffer = Stream.ReadBytes((int)(save_end_pos - save_pos) - diff);
				result = TextCodec.GetDefaultString(buffer.Length, buffer, 0);
				Stream.Seek(save_end_pos, IGSeekOrigin.BEGIN);
			}
			return result;
		}

		/// <summary>
		/// Convert pair of symbols of 16 code to Byte type
		/// </summary>
		/// <param name="symbol_1"></param>
		/// <param name="symbol_2"></param>
		/// <returns>Byte type</returns>
		private static Byte hexaSymbols2(char symbol_1, char symbol_2)
		{
			// Any character outside 0-9, A-F and a-f counts as 0, so hexaSymbols2('F', ' ') gives
			// 0xF0 = 240. The #RGB parser relies on this to put a single digit in the high nibble.
			byte res = 0;
			byte tmp1 = TextCodec.GetDefaultBytes(symbol_1.ToString())[0];
			byte tmp2 = TextCodec.GetDefaultBytes(symbol_2.ToString())[0];
			if(tmp1 >= 0x30 && tmp1 <= 0x39)
			{		//1st symbol is a digit
				res = (byte)(tmp1 - TextCodec.GetDefaultBytes('0'.ToString())[0]);
			}
			else if(tmp1 >= 0x41 && tmp1 <= 0x46)
			{		//1st symbol is A to F
				res = (byte)(tmp1 - TextCodec.GetDefaultBytes('A'.ToString())[0] + 10);
			}
			else if(tmp1 >= 0x61 && tmp1 <= 0x66)
			{		//1st symbol is a to f
				res = (byte)(tmp1 - TextCodec.GetDefaultBytes('a'.ToString())[0] + 10);
			}
			else
				res = 0;

			// The first digit becomes the high nibble: ('8', '0') gives 8 << 4 = 128.
			res <<= 4;

			if(tmp2 >= 0x30 && tmp2 <= 0x39)
			{		//2st symbol is a digit
				res +=  (byte)(tmp2 - TextCodec.GetDefaultBytes('0'.ToString())[0]);
			}
			else if(tmp2 >= 0x41 && tmp2 <= 0x46)
			{		//2st symbol is A to F
				res += (byte)(tmp2 - TextCodec.GetDefaultBytes('A'.ToString())[0] + 10);
			}
			else if(tmp2 >= 0x61 && tmp2 <= 0x66)
			{		//2st symbol is a to f
				res +=(byte)(tmp2 - TextCodec.GetDefaultBytes('a'.ToString())[0] + 10);
			}

			return res;
		}

		/// <summary>
		/// Get pallete elements from string 
		/// </summary>
		/// <param name="symb"></param>
		/// <param name="tabl"></param>
		/// <returns>XPM_Color element</returns>
		public XPM_Color FindPaletteEntry(byte[] symb, XpmHeader tabl)
		{
			// Returns the first of the nColors entries whose name starts with the pixel's
			// characters. With no match, the result has index 0 and its other fields as newly
			// created.
			XPM_Color res = new XPM_Color();
			res.index = 0;
			string str_s = TextCodec.GetDefaultString(symb.Length, symb, 0);
			for(int i=0; i<tabl.nColors; i++)
			{
				if(tabl.Palettes[i].name.IndexOf(str_s) == 0)
					return (tabl.Palettes[i]);
			}
			return res;
		}
			
		/// <summary>
		/// Get image from stream 
		/// </summary>
		/// <param name="igPage"></param>
		/// <param name="igStream"></param>
		/// <param name="UniHdr"></param>
		public override void DecodePixels(ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
		{
			// Decodes Height rows from where DecodeHeader left the stream, just after the color
			// table, and hands each row to the Decoder that CreatePage chose.
			XPM_Color temp_color = new XPM_Color();
			string st;
			XpmHeader TAbLe = (XpmHeader)UniHdr;

			// One-bit pages pack eight pixels per byte. Every other page gets one byte per channel
			// per pixel, whatever its bit depth.
			int byte_length = (igPage.DIB.ChannelDepths[0] == 1) ? 1 : 0x8;
			int diff = GetBytesPerCell(igPage.DIB.Width, byte_length * igPage.DIB.ChannelCount);
	
			byte[] temp_data = new byte[diff];
			// XPM_TYPE2 pixels take one character more than CharsPerPix.
			int block_size = (TAbLe.Type == XPM_Formats.XPM_TYPE2) ? (int)(TAbLe.CharsPerPix + 1) : (int)TAbLe.CharsPerPix;
			byte[] symb = new byte[block_size];
			byte[] s_color = new byte[block_size];
			// A zero first byte in s_color means no previous pixel is cached, so the first pixel
			// always goes through FindPaletteEntry.
			Array.Clear(s_color, 0, s_color.Length);
			temp_color.index = 0;
			temp_color.color = new ImGearRGBQuad();
			if(TAbLe.Type == XPM_Formats.XPM_TYPE0)
			{	// Make cycle before we get "static XXXXa[]"-word
				// Consumes at least one line and keeps going while lines start with "static".
				do
				{
					st = get_next_line(igStream);
				}
				while(st.IndexOf("static") == 0);
			}

			string next_line = get_line_of_symbols(igStream);
			for(; next_line.Length == 0; next_line = get_line_of_symbols(igStream)){;}
			byte[] next_data = TextCodec.GetDefaultBytes(next_line);

			for(int i=0; i<igPage.DIB.Height; i++)
			{
				int shift = 0;
				if(i > 0)
					next_data = GetPixelsLine(igStream);

				if(TAbLe.Type != XPM_Formats.XPM_TYPE2)
				{
					if(next_data[0] != (TextCodec.GetDefaultBytes('"'.ToString()))[0])
					{
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "One of first byte in pixel data strings is invalid.");
					}
					else shift = 1;
				}

				// Checked before any pixel is copied, so a short row ends in a format error
				// instead of an index error. The long cast keeps Width * block_size from
				// overflowing. Width 100 with two characters per pixel in a quoted row needs 201
				// bytes.
				if(next_data.Length < shift + (long)igPage.DIB.Width * block_size)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Pixel data string is too short.");

				int bit_cnt = 0;
				int byte_cnt = 0;
				Array.Clear(temp_data, 0, temp_data.Length);
				for(int j=0; j<igPage.DIB.Width; j++)
				{
					for(int h=0; h<(int)block_size; h++)
					{
						symb[h] = next_data[shift + (j) * block_size + h];
					}
					// When this pixel has the same characters as the one before, temp_color is
					// reused and the palette search is skipped.
					uint check = 1;
					if(s_color[0] != 0)
					{
						for(int h=0; h < s_color.Length && check != 0; h++)
						{
							if(s_color[h] != symb[h])
								check = 0;
						}
					}
					else
						check = 0;

					if(check == 0)
						temp_color = FindPaletteEntry(symb, TAbLe);
							
					if(igPage.DIB.ColorSpace.Value == ImGearColorSpaceIDs.Indexed)
					{						
						switch(igPage.DIB.ChannelDepths[0])
						{
							case 1:
							{
								if(bit_cnt >= 8)
								{
									bit_cnt = 0;
									byte_cnt++;
								}
								// Only indexes 0 and 1 fit. Pixel j goes to bit 7 - (j mod 8) of
								// its byte, most significant bit first.
								temp_data[byte_cnt] |= (byte)(temp_color.index << ((8 - 1) - bit_cnt));
								bit_cnt++;
							}
							break;
							case 2:
							case 3:
							case 4:
							case 5:
							case 6:
							case 7:
							case 8:
							{
								// Depths 2 to 8 look the entry up again for every pixel and store
								// its index as a whole byte.
								temp_color = FindPaletteEntry(symb, TAbLe);
								temp_data[j] = (byte)temp_color.index;
							}
							break;
						}
					}
					// In case of RGB colorspace the color is stored in BGR order,
					// changed symbols recorded to s_color to skip repeating search in table colors
					else if(igPage.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGB)
					{
						// Palette indexes are not used here; the row is filled from each entry's
						// own color.
						temp_data[j*3]     = temp_color.color.Blue;
						temp_data[(j*3)+1] = temp_color.color.Green;
						temp_data[(j*3)+2] = temp_color.color.Red;
					}
 
					// The cache is updated after both branches, so the next pixel compares against
					// this one.
					for(int h=0; h < s_color.Length; h++)
						s_color[h] = symb[h];
				}

				TAbLe.Decoder(igPage, i, (byte[])temp_data);
			}
		}

		/// <summary>
		/// Creates current XPM image header from stream
		/// </summary>
		/// <param name="igStream"></param>
		/// <param name="PageNum"></param>
		/// <param name="ReadMetaData"></param>
		/// <param name="frmtOptions"></param>
		/// <returns>FormatInfoBase containing current header</returns>
		public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			// Read seeks to the start itself, so the position on entry does not matter. It leaves
			// the stream after the color table, which DecodePixels relies on.
			XpmHeader TAbLe = new XpmHeader();
			TAbLe.Read(igStream);
			if (ReadMetaData)
				TAbLe.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearXPM, (int)ImGearMetadataFormats.ImGearXPM);
			return TAbLe;
		}

		static XpmCodec()
		{
			// The position of each key must match the Color_Formats value it maps to, because
			// color_format casts the index. Keys must stay lowercase, since input is lowercased
			// before comparing.
			COLOR_KEYS = new string[]{"m", "c", "g4", "g", "s"};
			// Entries are given as red, green, blue, because the ColorEntry constructor stores its
			// first argument in rgb.r and its third in rgb.b. Lookups compare names
			// case-insensitively and take the first hit.
			RGB_Table = new ColorEntry[]
			{
				new ColorEntry("aliceblue", 240, 248, 255),
				new ColorEntry("antiquewhite", 250, 235, 215),
				new ColorEntry("aquamarine", 50, 191, 193),
				new ColorEntry("azure", 240, 255, 255),
				new ColorEntry("beige", 245, 245, 220),
				new ColorEntry("bisque", 255, 228, 196),
				new ColorEntry(COLOR_MODE_USER_COLOR, 0, 0, 0),
				new ColorEntry("blanchedalmond", 255, 235, 205),
				new ColorEntry("blue", 0, 0, 255),
				new ColorEntry("blueviolet", 138, 43, 226),
				new ColorEntry("brown", 165, 42, 42),
				new ColorEntry("burlywood", 222, 184, 135),
				new ColorEntry("cadetblue", 95, 146, 158),
				new ColorEntry("chartreuse", 127, 255, 0),
				new ColorEntry("chocolate", 210, 105, 30),
				new ColorEntry("coral", 255, 114, 86),
				new ColorEntry("cornflowerblue", 34, 34, 152),
				new ColorEntry("cornsilk", 255, 248, 220),
				new ColorEntry("cyan", 0, 255, 255),
				new ColorEntry("darkgoldenrod", 184, 134, 11),
				new ColorEntry("darkgreen", 0, 86, 45),
				new ColorEntry("darkkhaki", 189, 183, 107),
				new ColorEntry("darkolivegreen", 85, 86, 47),
				new ColorEntry("darkorange", 255, 140, 0),
				new ColorEntry("darkorchid", 139, 32, 139),
				new ColorEntry("darksalmon", 233, 150, 122),
				new ColorEntry("darkseagreen", 143, 188, 143),
				new ColorEntry("darkslateblue", 56, 75, 102),
				new ColorEntry("darkslategray", 47, 79, 79),
				new ColorEntry("darkturquoise", 0, 166, 166),
				new ColorEntry("darkviolet", 148, 0, 211),
				new ColorEntry("deeppink", 255, 20, 147),
				new ColorEntry("deepskyblue", 0, 191, 255),
				new ColorEntry("dimgray", 84, 84, 84),
				new ColorEntry("dodgerblue", 30, 144, 255),
				new ColorEntry("firebrick", 142, 35, 35),
				new ColorEntry("floralwhite", 255, 250, 240),
				new ColorEntry("forestgreen", 80, 159, 105),
				new ColorEntry("gainsboro", 220, 220, 220),
				new ColorEntry("ghostwhite", 248, 248, 255),
				new ColorEntry("gold", 218, 170, 0),
				new ColorEntry("goldenrod", 239, 223, 132),
				new ColorEntry("Gray", 126, 126, 126),
				new ColorEntry("Gray0", 0, 0, 0),
				new ColorEntry("Gray1", 3, 3, 3),
				new ColorEntry("Gray10", 26, 26, 26),
				new ColorEntry("Gray100", 255, 255, 255),
				new ColorEntry("Gray11", 28, 28, 28),
				new ColorEntry("Gray12", 31, 31, 31),
				new ColorEntry("Gray13", 33, 33, 33),
				new ColorEntry("Gray14", 36, 36, 36),
				new ColorEntry("Gray15", 38, 38, 38),
				new ColorEntry("Gray16", 41, 41, 41),
				new ColorEntry("Gray17", 43, 43, 43),
				new ColorEntry("Gray18", 46, 46, 46),
				new ColorEntry("Gray19", 48, 48, 48),
				new ColorEntry("Gray2", 5, 5, 5),
				new ColorEntry("Gray20", 51, 51, 51),
				new ColorEntry("Gray21", 54, 54, 54),
				new ColorEntry("Gray22", 56, 56, 56),
				new ColorEntry("Gray23", 59, 59, 59),
				new ColorEntry("Gray24", 61, 61, 61),
				new ColorEntry("Gray25", 64, 64, 64),
				new ColorEntry("Gray26", 66, 66, 66),
				new ColorEntry("Gray27", 69, 69, 69),
				new ColorEntry("Gray28", 71, 71, 71),
				new ColorEntry("Gray29", 74, 74, 74),
				new ColorEntry("Gray3", 8, 8, 8),
				new ColorEntry("Gray30", 77, 77, 77),
				new ColorEntry("Gray31", 79, 79, 79),
				new ColorEntry("Gray32", 82, 82, 82),
				new ColorEntry("Gray33", 84, 84, 84),
				new ColorEntry("Gray34", 87, 87, 87),
				new ColorEntry("Gray35", 89, 89, 89),
				new ColorEntry("Gray36", 92, 92, 92),
				new ColorEntry("Gray37", 94, 94, 94),
				new ColorEntry("Gray38", 97, 97, 97),
				new ColorEntry("Gray39", 99, 99, 99),
				new ColorEntry("Gray4", 10, 10, 10),
				new ColorEntry("Gray40", 102, 102, 102),
				new ColorEntry("Gray41", 105, 105, 105),
				new ColorEntry("Gray42", 107, 107, 107),
				new ColorEntry("Gray43", 110, 110, 110),
				new ColorEntry("Gray44", 112, 112, 112),
				new ColorEntry("Gray45", 115, 115, 115),
				new ColorEntry("Gray46", 117, 117, 117),
				new ColorEntry("Gray47", 120, 120, 120),
				new ColorEntry("Gray48", 122, 122, 122),
				new ColorEntry("Gray49", 125, 125, 125),
				new ColorEntry("Gray5", 13, 13, 13),
				new ColorEntry("Gray50", 127, 127, 127),
				new ColorEntry("Gray51", 130, 130, 130),
				new ColorEntry("Gray52", 133, 133, 133),
				new ColorEntry("Gray53", 135, 135, 135),
				new ColorEntry("Gray54", 138, 138, 138),
				new ColorEntry("Gray55", 140, 140, 140),
				new ColorEntry("Gray56", 143, 143, 143),
				new ColorEntry("Gray57", 145, 145, 145),
				new ColorEntry("Gray58", 148, 148, 148),
				new ColorEntry("Gray59", 150, 150, 150),
				new ColorEntry("Gray6", 15, 15, 15),
				new ColorEntry("Gray60", 153, 153, 153),
				new ColorEntry("Gray61", 156, 156, 156),
				new ColorEntry("Gray62", 158, 158, 158),
				new ColorEntry("Gray63", 161, 161, 161),
				new ColorEntry("Gray64", 163, 163, 163),
				new ColorEntry("Gray65", 166, 166, 166),
				new ColorEntry("Gray66", 168, 168, 168),
				new ColorEntry("Gray67", 171, 171, 171),
				new ColorEntry("Gray68", 173, 173, 173),
				new ColorEntry("Gray69", 176, 176, 176),
				new ColorEntry("Gray7", 18, 18, 18),
				new ColorEntry("Gray70", 179, 179, 179),
				new ColorEntry("Gray71", 181, 181, 181),
				new ColorEntry("Gray72", 184, 184, 184),
				new ColorEntry("Gray73", 186, 186, 186),
				new ColorEntry("Gray74", 189, 189, 189),
				new ColorEntry("Gray75", 191, 191, 191),
				new ColorEntry("Gray76", 194, 194, 194),
				new ColorEntry("Gray77", 196, 196, 196),
				new ColorEntry("Gray78", 199, 199, 199),
				new ColorEntry("Gray79", 201, 201, 201),
				new ColorEntry("Gray8", 20, 20, 20),
				new ColorEntry("Gray80", 204, 204, 204),
				new ColorEntry("Gray81", 207, 207, 207),
				new ColorEntry("Gray82", 209, 209, 209),
				new ColorEntry("Gray83", 212, 212, 212),
				new ColorEntry("Gray84", 214, 214, 214),
				new ColorEntry("Gray85", 217, 217, 217),
				new ColorEntry("Gray86", 219, 219, 219),
				new ColorEntry("Gray87", 222, 222, 222),
				new ColorEntry("Gray88", 224, 224, 224),
				new ColorEntry("Gray89", 227, 227, 227),
				new ColorEntry("Gray9", 23, 23, 23),
				new ColorEntry("Gray90", 229, 229, 229),
				new ColorEntry("Gray91", 232, 232, 232),
				new ColorEntry("Gray92", 235, 235, 235),
				new ColorEntry("Gray93", 237, 237, 237),
				new ColorEntry("Gray94", 240, 240, 240),
				new ColorEntry("Gray95", 242, 242, 242),
				new ColorEntry("Gray96", 245, 245, 245),
				new ColorEntry("Gray97", 247, 247, 247),
				new ColorEntry("Gray98", 250, 250, 250),
				new ColorEntry("Gray99", 252, 252, 252),
				new ColorEntry("green", 0, 255, 0),
				new ColorEntry("greenyellow", 173, 255, 47),
				new ColorEntry("honeydew", 240, 255, 240),
				new ColorEntry("hotpink", 255, 105, 180),
				new ColorEntry("indianred", 107, 57, 57),
				new ColorEntry("ivory", 255, 255, 240),
				new ColorEntry("khaki", 179, 179, 126),
				new ColorEntry("lavender", 230, 230, 250),
				new ColorEntry("lavenderblush", 255, 240, 245),
				new ColorEntry("lawngreen", 124, 252, 0),
				new ColorEntry("lemonchiffon", 255, 250, 205),
				new ColorEntry("lightblue", 176, 226, 255),
				new ColorEntry("lightcoral", 240, 128, 128),
				new ColorEntry("lightcyan", 224, 255, 255),
				new ColorEntry("lightgoldenrod", 238, 221, 130),
				new ColorEntry("lightgoldenrodyellow", 250, 250, 210),
				new ColorEntry("lightgray", 168, 168, 168),
				new ColorEntry("lightpink", 255, 182, 193),
				new ColorEntry("lightsalmon", 255, 160, 122),
				new ColorEntry("lightseagreen", 32, 178, 170),
				new ColorEntry("lightskyblue", 135, 206, 250),
				new ColorEntry("lightslateblue", 132, 112, 255),
				new ColorEntry("lightslategray", 119, 136, 153),
				new ColorEntry("lightsteelblue", 124, 152, 211),
				new ColorEntry("lightyellow", 255, 255, 224),
				new ColorEntry("limegreen", 0, 175, 20),
				new ColorEntry("linen", 250, 240, 230),
				new ColorEntry("magenta", 255, 0, 255),
				new ColorEntry("maroon", 143, 0, 82),
				new ColorEntry("mediumaquamarine", 0, 147, 143),
				new ColorEntry("mediumblue", 50, 50, 204),
				new ColorEntry("mediumforestgreen", 50, 129, 75),
				new ColorEntry("mediumgoldenrod", 209, 193, 102),
				new ColorEntry("mediumorchid", 189, 82, 189),
				new ColorEntry("mediumpurple", 147, 112, 219),
				new ColorEntry("mediumseagreen", 52, 119, 102),
				new ColorEntry("mediumslateblue", 106, 106, 141),
				new ColorEntry("mediumspringgreen", 35, 142, 35),
				new ColorEntry("mediumturquoise", 0, 210, 210),
				new ColorEntry("mediumvioletred", 213, 32, 121),
				new ColorEntry("midnightblue", 47, 47, 100),
				new ColorEntry("mintcream", 245, 255, 250),
				new ColorEntry("mistyrose", 255, 228, 225),
				new ColorEntry("moccasin", 255, 228, 181),
				new ColorEntry("navajowhite", 255, 222, 173),
				new ColorEntry("navy", 35, 35, 117),
				new ColorEntry("navyblue", 35, 35, 117),
				new ColorEntry(STR_NONE, 0, 0, 0),
				new ColorEntry("oldlace", 253, 245, 230),
				new ColorEntry("olivedrab", 107, 142, 35),
				new ColorEntry("orange", 255, 135, 0),
				new ColorEntry("orangered", 255, 69, 0),
				new ColorEntry("orchid", 239, 132, 239),
				new ColorEntry("palegoldenrod", 238, 232, 170),
				new ColorEntry("palegreen", 115, 222, 120),
				new ColorEntry("paleturquoise", 175, 238, 238),
				new ColorEntry("palevioletred", 219, 112, 147),
				new ColorEntry("papayawhip", 255, 239, 213),
				new ColorEntry("peachpuff", 255, 218, 185),
				new ColorEntry("peru", 205, 133, 63),
				new ColorEntry("pink", 255, 181, 197),
				new ColorEntry("plum", 197, 72, 155),
				new ColorEntry("powderblue", 176, 224, 230),
				new ColorEntry("purple", 160, 32, 240),
				new ColorEntry("red", 255, 0, 0),
				new ColorEntry("rosybrown", 188, 143, 143),
				new ColorEntry("royalblue", 65, 105, 225),
				new ColorEntry("saddlebrown", 139, 69, 19),
				new ColorEntry("salmon", 233, 150, 122),
				new ColorEntry("sandybrown", 244, 164, 96),
				new ColorEntry("seagreen", 82, 149, 132),
				new ColorEntry("seashell", 255, 245, 238),
				new ColorEntry("sienna", 150, 82, 45),
				new ColorEntry("skyblue", 114, 159, 255),
				new ColorEntry("slateblue", 126, 136, 171),
				new ColorEntry("slategray", 112, 128, 144),
				new ColorEntry("snow", 255, 250, 250),
				new ColorEntry("springgreen", 65, 172, 65),
				new ColorEntry("steelblue", 84, 112, 170),
				new ColorEntry("tan", 222, 184, 135),
				new ColorEntry("thistle", 216, 191, 216),
				new ColorEntry("tomato", 255, 99, 71),
				new ColorEntry("transparent", 0, 0, 1),
				new ColorEntry("turquoise", 25, 204, 223),
				new ColorEntry("violet", 156, 62, 206),
				new ColorEntry("violetred", 243, 62, 150),
				new ColorEntry("wheat", 245, 222, 179),
				new ColorEntry(COLOR_MODE_SYSTEM_COLOR, 255, 255, 255),
				new ColorEntry("whitesmoke", 245, 245, 245),
				new ColorEntry("yellow", 255, 255, 0),
				new ColorEntry("yellowgreen", 50, 216, 56)
			};
		}
    
		public override Codecs.FormatOptions GetOptions()
		{
			XpmOptions frmtOptions = new XpmOptions();
			return frmtOptions;
		}

		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			// Every stream is reported as a single page.
			return 1;
		}
		
		/// <summary>
		/// The accepted targets are indexed BlackAndWhite pages of 1 to 8 bits. WritePage turns a
		/// null result into an unsupported-compression error.
		/// </summary>
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			XpmOptions xpmOptions = (XpmOptions)frmtOptions;

			// supported only indexed images with 1 to 8 bits per pixel
			ArrayList reqModifications = new ArrayList();
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 2, 0, null));
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 3, 0, null));
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 5, 0, null));
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 6, 0, null));
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 7, 0, null));
			reqModifications.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));

			// The palette check below runs only when buffers are allocated; otherwise prepared is
			// returned unchecked.
			ConversionResult prepared = RasterConversion.PrepareForSave(page, reqModifications, saveOptions, allocateBuffers);

			// Can't handle RGB
			if (allocateBuffers && prepared != null && prepared.ColorSpaceAttribs.Palette == null)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Palette required for Indexed colorspace.");

			return prepared;
		}
		
		/// <summary>
		/// Write the given data to the given stream.
		/// </summary>
		/// <param name="s">Stream to write to.</param>
		/// <param name="cs">String to write.</param>
		private void WriteBytes(EndianStream s, string cs)
		{
			byte[] b = TextCodec.GetDefaultBytes(cs);
			s.WriteBytes(b);
		}

		/// <summary>
		/// Convert an integer value to a decimal string.
		/// </summary>
		/// <param name="iValue">Integer to convert.</param>
		/// <param name="iLength">Length of field (Pad with zeros to reach this length).</param>
		/// <returns>String representation.</returns>
		private string MakeHexString(int iValue, int iLength)
		{
			// Produces decimal digits padded on the left with zeros: (7, 3) gives "007". Values
			// longer than iLength are kept whole.
			string strRetVal = System.Convert.ToString(iValue);
			for(int i=iLength-strRetVal.Length; i>0; i--)
				strRetVal = '0' + strRetVal;
			return strRetVal;
		}

		/// <summary>
		/// Convert a byte to a two-byte (hex chars) representation.
		/// </summary>
		/// <param name="b">Byte to convert.</param>
		/// <returns>hex representation of byte b.</returns>
		private byte[] ByteToHex(byte b)
		{
			// Upper-case digits, high nibble first: 0x3C gives the bytes of "3C".
			byte[] retVal = new byte[2];

			if(b >> 4 < 10)
				retVal[0] = (byte)(48 + (b >> 4));
			else
				retVal[0] = (byte)(65 + (b >> 4) - 10);

			if((b & 0xF) < 10)
				retVal[1] = (byte)(48 + (b & 0xF));
			else
				retVal[1] = (byte)(65 + (b & 0xF) - 10);
			return retVal;
		}

		/// <summary>
		/// This function compares two string with case-insensitive flag.
		/// </summary>
		/// <param name="s1"></param>
		/// <param name="s2"></param>
		/// <returns>true if the strings are equal, false otherwise</returns>
		private static bool StringCaseInsensitive(string s1, string s2)
		{
			// Both arguments must be non-null because ToLower is called on each. Callers check
			// symbolic for null first.
			bool flag = false;
			string ss1 = s1.ToLower();
			string ss2 = s2.ToLower();
			if(ss1.CompareTo(ss2) == 0)
				flag = true;

			return flag;
		}

        /// <summary>
        /// Write an image to the given stream.
        /// </summary>
        /// <param name="Page">Should be an ImGearRasterPage from an ImGearCommonPage.</param>
		/// <param name="Stream">EndianStream instance to write to.</param>
		/// <param name="PageNum">Ignored.</param>
		/// <param name="Compression">ImGearCompressions.</param>
		/// <param name="SaveMode">ImGearSavingModes.</param>
		/// <param name="saveOptions">ImGearSaveOptions.</param>
		/// <param name="frmtOptions">Options for saving.</param>
		public override void WritePage(ImGearRasterPage Page,
			EndianStream Stream, 
			int PageNum,
			ImGearCompressions Compression,
			ImGearSavingModes SaveMode,
            ImGearSaveOptions saveOptions,
            Codecs.FormatOptions frmtOptions)
		{
			// pre-save modifications
			using (ConversionResult prepped = GetSavingParams(Page, frmtOptions, Compression, saveOptions))
			{
				if (prepped == null)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 44, (int)Compression);

				XpmHeader header = new XpmHeader();
				WriteHeader(Page, Stream, prepped, header);
				WritePixels(Page, Stream, prepped, header);
			} // using
		}

		/// <summary>
		/// Fills a header with data from current RasterPage to ImGearRasterPage class
		/// </summary>
		/// <param name="formatHeader"></param>
		/// <returns>ImGearRasterPage object filles with XPM (+) header</returns>
		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			// Up to 2 colors gives a 1-bit BlackAndWhite page, up to 256 an indexed page of
			// BitDepth bits, and more an 8-8-8 RGB page. The Decoder chosen here must agree with
			// the per-depth branches in DecodePixels. The CMYK value is always replaced.
			XpmHeader TAbLe       = (XpmHeader)formatHeader;
			ImGearRasterPage Page = null;
			int[] PaletteDepth    = new int[]{1};
			ImGearColorSpace ColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.CMYK);
			
			if(TAbLe.nColors <= 2)
			{
				PaletteDepth    = new int[]{1};
				ColorSpace      = new ImGearColorSpace(ImGearColorSpaceIDs.Indexed);
				TAbLe.Decoder = m_DecodeLine_1_BPP;
			}
			else if(TAbLe.nColors <= 0x100)
			{
				// BitDepth comes from FillPalette: 3 to 4 colors give 2, and 129 to 256 give 8.
				PaletteDepth    = new int[]{TAbLe.BitDepth};
				ColorSpace      = new ImGearColorSpace(ImGearColorSpaceIDs.Indexed);
				TAbLe.Decoder = m_DecodeLine_2x_BPP;
			}
			else
			{					
				PaletteDepth    = new int[]{0x8, 0x8, 0x8};
				ColorSpace      = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
				TAbLe.Decoder = m_DecodeLine_RGB;
			}

			Page = new ImGearRasterPage(TAbLe.Width, TAbLe.Height, ColorSpace, PaletteDepth, false);

			// Create transparency for XPM page
			if (ColorSpace.Value == (ImGearColorSpaceIDs)(ImGearColorSpaceIDs.Indexed) && ((FormatInfoBase)TAbLe).Palette != null)
			{
				// GetPalette is non-null only when FillPalette ran, that is for 256 colors or
				// fewer. If several entries are symbolic None, the last one sets the transparency;
				// FillPalette has given them all the same color.
				for(int ind=0; ind<TAbLe.nColors && ind < ((FormatInfoBase)TAbLe).Palette.Length; ind++)
				{
                    if(TAbLe.Palettes[ind].symbolic != null && StringCaseInsensitive(TAbLe.Palettes[ind].symbolic, STR_NONE))
                        Page.Transparency = new ImGearTransparency(TAbLe.Palettes[ind].color.Red, TAbLe.Palettes[ind].color.Green, TAbLe.Palettes[ind].color.Blue);
				}
			}

			Page.DIB.ImageResolution    = TAbLe.Resolution;

			Page.Metadata.Child = ((FormatInfoBase)TAbLe).Metadata;
			return Page;
		}

		/// <summary>
		/// Compares identification string and symbols within stop_pos positions in igStream
		/// </summary>
		/// <param name="igStream"></param>
		/// <param name="comparator"></param>
		/// <param name="stop_pos"></param>
		/// <returns>true is comparison is succesfull otherwise returns false</returns>
		public static bool  StreamContains(EndianStream igStream, string comparator, int stop_pos)
		{
			// Slides a window the length of comparator over the stream one byte at a time and
			// compares it ordinally. With stop_pos above zero, at most stop_pos -
			// (comparator.Length - 1) windows are tried, so "#define" with 250 checks 243. With 0,
			// the scan runs until a match or the end. The stream is left just after the match.
			int curr_shift = stop_pos;
			bool result = false;
			byte[] val = new byte[comparator.Length];
			bool reserve = (curr_shift==0)?false:true;

			igStream.Read(val, 1, val.Length-1);
			
			if(reserve)
				curr_shift-=(val.Length -1);

			do
			{
				for(int i=0; i< val.Length - 1; i++)
				{
					val[i] = val[i+1];
				}
				val[val.Length - 1] =  (byte)(igStream.ReadByte());
				string res = TextCodec.GetDefaultString(comparator.Length, val, 0);
				if(string.CompareOrdinal(res, comparator) == 0)
					result = true;
				
				if(reserve)
				{
					if(--curr_shift == 0)
						break;
				}
			}
			while(!result && igStream.Position < igStream.Length  - 1);
			return result;
		}

		/// <summary>
		/// Checks if EndianStream contains XPM data
		/// </summary>
		/// <param name="igStream"></param>
		/// <returns>true if igStream contains XPM data otherwise false</returns>
		public override bool CanBeDetected(EndianStream igStream)
		{
			// The stream must be longer than seven bytes. The first two tests look only at the
			// leading bytes. The third also needs "#define" and then "format", each within a
			// 250-byte scan.
			bool result = false;
			int chars = 7;
			byte[] d = new byte[chars];
			Array.Clear(d, 0, d.Length);

			if(igStream.Length > chars)
			{
				d = igStream.ReadBytes(chars);

				if(d[0] == 0x2F && d[1] == 0x2A && d[2] == 0x20 && d[3] == 0x58 && d[4] == 0x50 && d[5] == 0x4D)
				{
					result = true;
				}
				else if(d[0] == 0x21 && d[1] == 0x20 && d[2] == 0x58 && d[3] == 0x50 && d[4] == 0x4D)
				{
					result = true;
				}
				else if(d[0] == 0x23 && d[1] == 0x64 && d[2] == 0x65 &&  d[3] == 0x66 && d[4] == 0x69 && d[5] == 0x6E && d[6] == 0x65)
				{
					igStream.Seek(0, IGSeekOrigin.BEGIN);
					const string compstr1 = "#define";
					const string compstr2 = "format";
					const int    stopAt  = 250;
					// The second scan starts where the first one matched, so "format" must come
					// after the "#define" found.
					if(StreamContains(igStream, compstr1, stopAt) == true)
					{
						if(StreamContains(igStream, compstr2, stopAt) == true)
						{
							result = true;
						}
					}
				}
			}
			
			return result;
		} 

		/// <summary>
		/// Splits the specified string based off the given delimiters
		/// </summary>
		/// <param name="s"></param>
		/// <returns></returns>
		private static string[] split_c(string s)
		{
			// Empty pieces from adjacent delimiters are dropped, so the result holds only the
			// non-empty tokens, in order.
			char[] delimiters = XPM_DELIMITERS.ToCharArray();
			string[] spl = s.Split(delimiters);
			int n_el = 0;
			int i = 0;

			//find out how big the new string array should be
			for(; i<spl.Length; i++)
			{
				if(spl[i].Length > 0)
					n_el++;
			}
			string[] res=new string[n_el];

			int j=0;
			for(i=0; j<spl.Length; j++)
			{
				if(spl[j].Length > 0)
					res[i++] = spl[j];
			}

			return res;
		}

		private static int GetBytesPerCell(int width, int bitdepth)
		{
			// Rounds width * bitdepth up to a multiple of 32 bits, then converts to bytes. Width
			// 10 at 1 bit gives (10 + 31) & ~31 = 32 bits, or 4 bytes; at 24 bits it gives 256
			// bits, or 32 bytes.
			return (((width * bitdepth + 0x1F) & (~0x1f)) >> 3);
		}

		/// <summary>
		/// Unpacks the row most significant bit first into one int per pixel, then repacks it into
		/// the bilevel line. Padding beyond Width is ignored.
		/// </summary>
		private void m_DecodeLine_1_BPP(ImGearRasterPage igPage, int iLine, byte[] data)
		{
			RunLengthDib dib = (RunLengthDib)igPage.DIB;
			int[] IncomData = PixelStorage.CreateRowBuffer(dib.Width);
			PixelStorage.a(data, 0, IncomData, dib.Width);
			
			dib.RowRuns[iLine] = PixelStorage.CompactRow(IncomData);
		}
	
		private void m_DecodeLine_2x_BPP(ImGearRasterPage igPage, int iLine, byte[] data)
		{
			ArrayDIB dib        = (ArrayDIB)igPage.DIB;
			ImGearArrayRef line  = dib.GetRaster(iLine);
			byte[] byteArray     = (byte[])line.Content;

			// Copies the whole padded buffer, one byte per pixel, into the raster line.
			for (int i = 0; i < data.Length; i++)
				byteArray[line.Offset + i] = data[i];
		}
		
		private void m_DecodeLine_RGB(ImGearRasterPage igPage, int iLine, byte[] data)
		{
			ArrayDIB dib        = (ArrayDIB)igPage.DIB;
			ImGearArrayRef line  = dib.GetRaster(iLine);
			byte[] byteArray     = (byte[])line.Content;

			for (int i = 0; i < data.Length; i++)
				byteArray[line.Offset + i] = data[i];
			
			// The row arrives as Blue, Green, Red per pixel. It goes through
			// SwapBytes over Width pixels after the copy.
			SwapBytes(byteArray, line.Offset, dib.Width);
		}
	}
}
