#region using

using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;
using Codecs;

#endregion

namespace ImageFormats
{
	internal partial class XpmCodec
	{
		/// <summary>
		///  Named color and its RGB value
		/// </summary>
		public partial class ColorEntry
		{
			/// <summary>
			/// The values land crosswise: b goes to rgb.r and r to rgb.b. ("blue", 0, 0, 255)
			/// therefore stores 255 in rgb.b.
			/// </summary>
			public ColorEntry(string Name, byte b, byte g, byte r)
			{
				name = Name;
				rgb.r = b;
				rgb.g = g;
				rgb.b = r;
			}
		}

		/// <summary>
		/// class for operating XPM image
		/// </summary>
		public partial class XpmHeader : FormatInfoBase
		{
			public XpmHeader ()
			{
				// Resolution defaults to 300 by 300 dots per inch.
				ColorTableFormat = Color_Formats.UNDEFINED;
				Resolution = new ImGearResolution();
				Resolution.Units = ImGearResolutionUnits.INCHES;
				Resolution.XNumerator = Resolution.YNumerator = 300;
				Resolution.XDenominator = Resolution.YDenominator = 1;
			}

			private int getint(string str)
			{
				// Joins every digit in the string in order and ignores everything else, so
				// "#define img_width 48" gives 48. A string with no digits gives 0.
				int res = 0 ;
				char[] ch_arr = str.ToCharArray();
				foreach(char i in ch_arr)
				{
					if(Char.IsDigit(i))
					{
						string tmp = i.ToString();
						res = res * 10 + Convert.ToInt32(tmp);
					}
				}
				return res;
			}

			/// <summary>
			/// Reads the "#define" lines of an image without XPM header
			/// </summary>
			/// <param name="stream">Stream with XPM image</param>
			private void ReadDefines(EndianStream stream)
			{
				// Reads lines while they contain "#define". A key counts only when it appears past
				// the directive. Width and height exclude each other on one line, while the color
				// count and characters per pixel are tested independently.
				string str = get_next_line(stream);
				while(str != null && str.IndexOf("#define") != -1)
				{
					if(str.IndexOf(COLOR_TABLE_WIDTH) > "#define".Length)
						Width = getint(str);
					else if(str.IndexOf(COLOR_TABLE_HEIGHT) > "#define".Length)
						Height = getint(str);
					if(str.IndexOf(COLOR_TABLE_NCOLORS) > "#define".Length)
						nColors = getint(str);
					if(str.IndexOf(COLOR_TABLE_CHARS_PER_PIXEL) > "#define".Length)
						CharsPerPix = (byte)getint(str);
					str = get_next_line(stream);
				}
			}

			private Color_Formats color_format(string str)
			{
				// Unknown keys give UNDEFINED, which init_each_color rejects.
				Color_Formats res = Color_Formats.UNDEFINED;
				for(int i = 0; i < COLOR_KEYS.Length; i++)
				{
					if(COLOR_KEYS[i].CompareTo(str.ToLower()) == 0)
					{
						res = (Color_Formats)i;
						break;
					}
				}
				return res;
			}

			private void init_each_color(int k, string[] color)
			{
				// 0x100 marks mono and gray as unset. FillPalette paints an entry black unless it
				// has a color or mono is 1.
				Palettes[k].mono = 0x100;
				Palettes[k].gray = 0x100;
				Palettes[k].gray4 = 0x100;
				Palettes[k].color = new ImGearRGBQuad();
				Palettes[k].symbolic = null;
				Palettes[k].colorDefined = false;

				// Values come in key/value pairs; a key without a value is a palette error.
				for(int i= 0; i < color.Length; i+=2)
				{
					if(i + 1 >= color.Length)
						ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "Color table reading error.");
					switch(color_format(color[i]))
					{
						case Color_Formats.GRAY4:
							continue;
						case Color_Formats.GRAY:
							continue;
						case Color_Formats.SYMBOLIC:
							Palettes[k].symbolic=color[i+1];
							continue;
						case Color_Formats.COLOR:
						{
							bool flag = true;
							// Set before the name lookup, so an unknown name without '#' still
							// marks the entry defined and keeps the color created above.
							Palettes[k].colorDefined = true;
							for(int l=0; l<RGB_Table.Length && flag!=false; l++)
							{
								// The name must match whole, ignoring case; the length test only
								// filters early.
								if((color[i+1].Length == RGB_Table[l].name.Length)&&(StringCaseInsensitive(color[i+1], RGB_Table[l].name)))
								{		// Name is found in table
									Palettes[k].color.Red = RGB_Table[l].rgb.r;
									Palettes[k].color.Green = RGB_Table[l].rgb.g;
									Palettes[k].color.Blue = RGB_Table[l].rgb.b;
									flag = false;
								}
							}
							if(flag)
							{		// Name is not found in table
								char[] name = color[i+1].ToCharArray();
								if((name[0] == '#') && (color[i+1].Length>3))
								{
									if(name.Length < 7)
									{// #RGB format
										// One digit per channel goes to the high nibble: "#F80"
										// gives 240, 128, 0.
										Palettes[k].color.Red = hexaSymbols2(name[1], ' ');
										Palettes[k].color.Green = hexaSymbols2(name[2], ' ');
										Palettes[k].color.Blue = hexaSymbols2(name[3], ' ');
									}
									else
										if(name.Length < 13)
									{// #RRGGBB format
										Palettes[k].color.Red = hexaSymbols2(name[1], name[2]);
										Palettes[k].color.Green = hexaSymbols2(name[3], name[4]);
										Palettes[k].color.Blue = hexaSymbols2(name[5], name[6]);
									}
									else
									{// #RRRRGGGGBBBB format (ignoring higher nibble)
										// Only the first two digits of each four-digit group are
										// used: "#FFFF80800000" gives 255, 128, 0.
										Palettes[k].color.Red = hexaSymbols2(name[1], name[2]);
										Palettes[k].color.Green = hexaSymbols2(name[5], name[6]);
										Palettes[k].color.Blue = hexaSymbols2(name[9], name[10]);
									}
								}
							}
							else
								// A table color named None is also kept as symbolic color when none was given
								if (StringCaseInsensitive(STR_NONE, color[i+1]) && (Palettes[k].symbolic == null))
								{
									Palettes[k].symbolic = color[i+1];
								}
							continue; 
						}
						case Color_Formats.MONO:
						{
							// Unlike the c key, these comparisons are case-sensitive. Any other
							// value leaves mono at 0x100.
							if(COLOR_MODE_SYSTEM_COLOR.CompareTo(color[i+1]) == 0)
								Palettes[k].mono = 1;
							else
								if(COLOR_MODE_USER_COLOR.CompareTo(color[i+1]) == 0)
								Palettes[k].mono = 0;
							else
								if(STR_NONE.CompareTo(color[i+1]) == 0)
							{
								Palettes[k].mono = 0;
							}
							continue;
						}
						case Color_Formats.UNDEFINED:
							ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "Color table reading error.");
							break;
					}	
				}
			}
			
			private void Get_table(EndianStream igStream)
			{
				// Each entry needs at least one byte, so a count above the stream length is
				// rejected before the array is allocated.
				if(nColors < 0 || nColors > igStream.Length)
					ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "Color table reading error.");
				Palettes = new XPM_Color[nColors];  // Creating palette

				// The first color line is read with comment skipping. Later ones are read directly
				// and fall back to comment skipping only while shorter than 3 characters.
				string str = get_line_of_symbols(igStream);
				for(int i=0; i<nColors; i++)
				{
					if(i > 0)
					{		// Skip current coment line
						str = get_next_line(igStream);
					}
					for(; (str.Length < 3); str = get_line_of_symbols(igStream)){;} // skip empty lines

					// The first symbol of really defined color's line should be '"'
					char[] ch_s = str.ToCharArray();
					if ((ch_s[0] != '"') || (ch_s[ch_s.Length-1] != ',') || (ch_s.Length < CharsPerPix + 2))
					{
						ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "Color table reading error.");
					}

					Palettes[i].name = GetSubString(str, 1 , (int)CharsPerPix);              // Colors name
					// The value runs to the end of the line, so it still carries the closing quote
					// and the comma. The length check above leaves it at least one character.
					str = GetSubString(str, 1+CharsPerPix, (str.Length-1) - CharsPerPix);    // Colors value
					string[] spl_c = split_c(str);          //create array from colors
					init_each_color(i,spl_c);               // recognize colors
				}
				
				// Larger tables get no palette, and CreatePage builds an RGB page for them.
				if(nColors <= 256)
					FillPalette();
			}
			
			/// <summary>
			/// Fills palette arrays.
			/// </summary>
			public void FillPalette()
			{

				// calculating number of bits for colors
				BitDepth = 0;
				// The palette length is the next power of two at or above nColors, and BitDepth is
				// its exponent. 5 colors give 8 entries and depth 3; 0 or 1 color gives 1 entry
				// and depth 0.
				int i = 1;
				while(i<nColors)
				{
					i*=2;
					BitDepth++;
				}
				// initialize palette
				Palette = new ImGearRGBQuad[i];

				// work on symbolic colors
				uint grey_val = 0;
				rec_RGB MonochromeRGB;

				MonochromeRGB.b = (byte)grey_val;
				MonochromeRGB.r = MonochromeRGB.g = (byte)grey_val;
				bool flag  = false;

				for(int j = 0; j<nColors; j++)
				{
					Palettes[j].index = j;
					if(Palettes[j].symbolic != null && StringCaseInsensitive(Palettes[j].symbolic, STR_NONE))
					{
						flag = true;
						MonochromeRGB.r = Palettes[j].color.Red;
						MonochromeRGB.g = Palettes[j].color.Green;
						MonochromeRGB.b = Palettes[j].color.Blue;
					}
				}
				
				if(flag)
				{
					// Searches for a color no entry uses, starting from the last None color and
					// adding count to red. Once red would pass 255, the candidate is red 0 with
					// green one higher. With entries at (0,0,0) and (1,0,0) and None at (0,0,0),
					// None becomes (2,0,0). If all 256 tries are taken, the start color is kept.
					for(int count= 0; count<256; count++)
					{		// adding difference between neighbor colors
							// and check if the results were already founded
						rec_RGB rgb = MonochromeRGB;
						int check = MonochromeRGB.r + count;
						if(check >= 256)
						{		// previous channel was full, 
							rgb.r = 0;
							rgb.g++;
						}
						else
							rgb.r = (byte)check;

						int j;
						for(j=0; j<nColors; j++)
						{
							if(Palettes[j].color.Red == rgb.r && Palettes[j].color.Green == rgb.g && Palettes[j].color.Blue == rgb.b)
								break;
						}
						if(j == nColors)
						{		// if loop fully completed
							MonochromeRGB = rgb;
							break;
						}
					}

					// Every None entry gets the same color, which CreatePage makes the page's
					// transparent color. An entry without a c key still gets black or white in the
					// palette below.
					for(int j=0; j<nColors; j++)
					{
						if(Palettes[j].symbolic != null && StringCaseInsensitive(Palettes[j].symbolic, STR_NONE))
						{
							flag = true;
							// save founded color
							Palettes[j].color.Red = MonochromeRGB.r;
							Palettes[j].color.Green = MonochromeRGB.g;
							Palettes[j].color.Blue = MonochromeRGB.b;
						}
					}
				}

				// Palette slots from nColors up to the power-of-two length keep the values
				// SetPalette created.
				for(int j=0; j<Palettes.Length; j++)
				{
					if(Palettes[j].colorDefined)
					{
						Palette[j].Red = Palettes[j].color.Red;
						Palette[j].Green = Palettes[j].color.Green;
						Palette[j].Blue = Palettes[j].color.Blue;
						Palette[j].Reserved = 0;
					}
					else
						if(Palettes[j].mono == 1)
					{
						Palette[j].Red = 255;
						Palette[j].Green = 255;
						Palette[j].Blue = 255;
						Palette[j].Reserved = 0;
					}
					else
					{
						Palette[j].Red = 0;
						Palette[j].Green = 0;
						Palette[j].Blue = 0;
						Palette[j].Reserved = 0;
					}
				}

			}

			/// <summary>
			/// function finds the line with header information and reads it to the XpmHeader class elements
			/// </summary>
			/// <param name="stream">Stream with XPM image</param>
			public void Read(EndianStream stream)
			{
				// Seeks to the start, so Read works from any position.
				stream.Seek(0, IGSeekOrigin.BEGIN); // go to a file start
				
				string str = get_next_line(stream);
				// Any first line other than these three exact texts is taken as XPM_TYPE0 and read
				// as #define lines.
				if(string.Compare(str, "/* XPM */") == 0)
					Type = XPM_Formats.XPM_TYPE1;
				else if(string.Compare(str, "/* XPM2 C */") == 0)
					Type = XPM_Formats.XPM_TYPE1;
				else if(string.Compare(str, "! XPM2") == 0)
					Type = XPM_Formats.XPM_TYPE2;
				else
					Type = XPM_Formats.XPM_TYPE0;

				switch(Type)
				{
					case XPM_Formats.XPM_TYPE0:
						ReadDefines(stream);
						break;		// no header in (X)PM format - just read palettes information
					case XPM_Formats.XPM_TYPE1:
						Extensions = false;
						HotspotX = HotspotY = 0;
						// make cycle before we get "static XXXXa[]"-word
						str = get_next_line(stream);
						for(; str.IndexOf("static") == -1; str = get_next_line(stream)){;}

						// next line with digits contains a header information
						str = GetPixelsString(stream);
						// Tokens read as numbers must be numeric, or Convert throws
						// FormatException.
						string[] ts = split_c(str);
					
						// Read required params - width, height, number of colors, number of chars per pixel
						Width  = Convert.ToInt32(ts[0]);
						Height = Convert.ToInt32(ts[1]);
						nColors = Convert.ToInt32(ts[2]);
						// With only three values, CharsPerPix keeps its earlier value.
						if(ts.Length > 3)
						{
							CharsPerPix = Convert.ToByte(ts[3]);
						}
						// Read optional params - hotspot location (x, y) and "XPMEXT" identifier
						if(ts.Length > 4)
						{
							if(StringCaseInsensitive(ts[4], HEADER_XPMEXT_NAME))
							{
								// Extensions have been used but hotspot is not there to specify additional parameters
								Extensions = true;
							}
							else
							{
								// Process hotspot parameters
								HotspotX = Convert.ToInt32(ts[4]);
							}
						}
						if(ts.Length > 5)
						{
							HotspotY = Convert.ToInt32(ts[5]);
						}
						if(ts.Length > 6)
						{
							if(StringCaseInsensitive(ts[6], HEADER_XPMEXT_NAME))
							{
								Extensions = true;
							}
						}

						Get_table(stream);
						break;		// read image with header information
					case XPM_Formats.XPM_TYPE2:
						break;		// read image from AnyMap
				}

				if(Height == 0 || Width == 0)
					ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "Image height or width is equal to 0.");

				if(Height < 0 || Width < 0)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Image dimensions exceed the image data.");
				// Each row needs at least Width * CharsPerPix bytes, so Height may not exceed the
				// stream length divided by that. Width 100 with 2 characters per pixel in 10000
				// bytes allows 50 rows. Math.Max avoids dividing by zero when CharsPerPix was
				// never set, and long keeps the product from overflowing.
				long rowChars = (long)Width * Math.Max((int)CharsPerPix, 1);
				if(Height > stream.Length / rowChars)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Image dimensions exceed the image data.");

			}

			#region FormatInfoBase Memebers

			public override ImGearCompressions CommonCompression
			{
				get{ 
					return ImGearCompressions.NONE;
				}
			}
			#endregion
		}
		 
		public class XpmOptions : Codecs.FormatOptions
		{
			public XpmOptions()
			{
			}
		}
	}
}
