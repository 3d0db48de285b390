// Written for the build from its callers (XpmCodec.cs, XpmCodec.Header.cs): the halves of XpmCodec that the
// files use and no part holds: the format's identity in the format list, the keywords of the public
// XPM layouts (the XPM1 "#define name_width" lines, the XPM3 "/* XPM */" C array with its values
// line "width height ncolors cpp [x_hotspot y_hotspot] [XPMEXT]", the colour keys and the None
// colour; the named colours themselves are the X11 table the files hold, RGB_Table), the header's
// fields, a colour-table entry (its characters, the colour of each visual kind the XPM format names:
// m, c, g4, g, s, and its palette index), the colour kinds in the order of COLOR_KEYS, whose index
// color_format casts, and the writing of a page as XPM3: the values line, one line per palette
// entry ("<chars> c #RRGGBB", the characters being the entry's index as zero-padded decimal digits,
// as MakeHexString gives them), then one line per row.
using System;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class XpmCodec
	{
		private const string STR_NONE = "None";
		// The m key's values: white (system colour) and black (user colour).
		private const string COLOR_MODE_SYSTEM_COLOR = "white";
		private const string COLOR_MODE_USER_COLOR = "black";
		private const string COMMENT_END = "*/";
		private const string HEADER_XPMEXT_NAME = "XPMEXT";
		// What separates the values of a line: blanks, the line's quotes and its closing comma.
		private const string XPM_DELIMITERS = " \t\",";
		private const string COLOR_TABLE_WIDTH = "_width";
		private const string COLOR_TABLE_HEIGHT = "_height";
		private const string COLOR_TABLE_NCOLORS = "_ncolors";
		private const string COLOR_TABLE_CHARS_PER_PIXEL = "_chars_per_pixel";

		private static string[] COLOR_KEYS;
		private static ColorEntry[] RGB_Table;
		private byte[] cr_lf_code;

		// The XPM format's identity in the format list.
		private void InitParameters()
		{
			formatId = ImGearFormats.XPM;
			formatName = "XPM";
			fullFormatName = "X PixMap";
			defaultFileExtension = "xpm";
			mimeTypeName = "image/x-xpixmap";
		}

		public enum XPM_Formats
		{
			// "#define" lines (XPM1), the C array (XPM3, or XPM2 C), the plain XPM2 layout.
			XPM_TYPE0,
			XPM_TYPE1,
			XPM_TYPE2
		}

		public struct rec_RGB
		{
			public byte r;
			public byte g;
			public byte b;
		}

		public partial class ColorEntry
		{
			public string name;
			public rec_RGB rgb;
		}

		public delegate void LineDecoder(ImGearRasterPage igPage, int iLine, byte[] data);

		public partial class XpmHeader
		{
			public XPM_Formats Type;
			public int Width;
			public int Height;
			public int nColors;
			public byte CharsPerPix;
			public int HotspotX;
			public int HotspotY;
			public bool Extensions;
			public Color_Formats ColorTableFormat;
			public ImGearResolution Resolution;
			// The palette's depth, from the colour count (FillPalette).
			public int BitDepth;
			public XPM_Color[] Palettes;
			// How a decoded row goes into the page (CreatePage chooses it by the page's kind).
			public LineDecoder Decoder;
		}

		// A row decoded in blue-green-red order turned to red-green-blue.
		private static void SwapBytes(byte[] row, int offset, int width)
		{
			for (int i = 0; i < width; i++)
			{
				int pixel = offset + i * 3;
				byte blue = row[pixel];
				row[pixel] = row[pixel + 2];
				row[pixel + 2] = blue;
			}
		}

		private void WriteHeader(ImGearRasterPage page, EndianStream stream, ConversionResult prepped, XpmHeader header)
		{
			ImGearRGBQuad[] palette = prepped.ColorSpaceAttribs.Palette;
			header.Width = page.DIB.Width;
			header.Height = page.DIB.Height;
			header.nColors = palette.Length;
			header.CharsPerPix = (byte)Math.Max(1, (header.nColors - 1).ToString().Length);
			string newLine = TextCodec.GetDefaultString(cr_lf_code.Length, cr_lf_code, 0);

			WriteBytes(stream, "/* XPM */" + newLine);
			WriteBytes(stream, "static char *image[] = {" + newLine);
			WriteBytes(stream, "\"" + header.Width + " " + header.Height + " " + header.nColors + " " + header.CharsPerPix + "\"," + newLine);
			for (int i = 0; i < palette.Length; i++)
			{
				WriteBytes(stream, "\"" + MakeHexString(i, header.CharsPerPix) + " c #");
				stream.WriteBytes(ByteToHex(palette[i].Red));
				stream.WriteBytes(ByteToHex(palette[i].Green));
				stream.WriteBytes(ByteToHex(palette[i].Blue));
				WriteBytes(stream, "\"," + newLine);
			}
		}

		private void WritePixels(ImGearRasterPage page, EndianStream stream, ConversionResult prepped, XpmHeader header)
		{
			ImGearDIB dib = page.DIB;
			string newLine = TextCodec.GetDefaultString(cr_lf_code.Length, cr_lf_code, 0);
			int depth = prepped.ChannelDepths != null ? prepped.ChannelDepths[0] : dib.ChannelDepths[0];
			byte[] bits = new byte[(dib.Width + 7) / 8];
			for (int y = 0; y < dib.Height; y++)
			{
				ImGearArrayRef raster = prepped.PassThrough
					? RasterConversion.FetchRaster(dib, y, prepped)
					: RasterConversion.FetchConvertedRaster(dib, y, prepped);
				StringBuilder line = new StringBuilder("\"");
				if (depth == 1)
				{
					int[] runs = (int[])raster.Content ?? PixelStorage.CreateEmptyRow(dib.Width);
					PixelStorage.UnpackRow(runs, bits, 0, dib.Width);
				}
				for (int x = 0; x < dib.Width; x++)
				{
					int index = depth == 1
						? (bits[x >> 3] >> (7 - (x & 7))) & 1
						: ((byte[])raster.Content)[raster.Offset + x];
					line.Append(MakeHexString(index, header.CharsPerPix));
				}
				line.Append(y == dib.Height - 1 ? "\"" : "\",");
				WriteBytes(stream, line.ToString() + newLine);
			}
			WriteBytes(stream, "};" + newLine);
		}
		public enum Color_Formats
		{
			MONO = 0,
			COLOR = 1,
			GRAY4 = 2,
			GRAY = 3,
			SYMBOLIC = 4,
			// A key that none of COLOR_KEYS matches.
			UNDEFINED = 5
		}

		public struct XPM_Color
		{
			// The entry's characters, as the pixel data names it.
			public string name;
			public int index;
			// The c key's colour, and whether the entry gave one.
			public ImGearRGBQuad color;
			public bool colorDefined;
			// The m, g and g4 keys (0x100 while unset) and the s key's symbolic name.
			public int mono;
			public int gray;
			public int gray4;
			public string symbolic;
		}
	}
}
