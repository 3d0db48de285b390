/*
 * Lists JPEG marker codes as 16-bit values, 0xFF followed by the marker byte, so a big-endian
 * two-byte read can be compared with them directly.
 */
namespace ImageGear.Formats
{
	internal enum JPEGMarker : ushort
	{
		SOI = 0xFFD8,
		EOI = 0xFFD9,
		/// <summary>
		/// The start-of-frame codes skip 0xFFC4, 0xFFC8 and 0xFFCC, which are DHT, JPG and DAC.
		/// </summary>
		SOF0 = 0xFFC0,
		SOF1 = 0xFFC1,
		SOF2 = 0xFFC2,
		SOF3 = 0xFFC3,
		SOF5 = 0xFFC5,
		SOF6 = 0xFFC6,
		SOF7 = 0xFFC7,
		SOF9 = 0xFFC9,
		SOF10 = 0xFFCA,
		SOF11 = 0xFFCB,
		SOF13 = 0xFFCD,
		SOF14 = 0xFFCE,
		SOF15 = 0xFFCF,
		DQT = 0xFFDB,
		DHT = 0xFFC4,				//Define Huffman Table
		SOS = 0xFFDA,				//Start Of Scan
		DRI = 0xFFDD,
		JFIF = 0xFFE0,				//APP0
		APP1 = 0xFFE1,				//exif
		APP2 = 0xFFE2,				//ICC-profile
		APP3 = 0xFFE3,
		APP4 = 0xFFE4,
		APP5 = 0xFFE5,
		APP6 = 0xFFE6,
		APP7 = 0xFFE7,
		APP8 = 0xFFE8,
		APP9 = 0xFFE9,				//SPIFF
		APP10 = 0xFFEA,
		APP11 = 0xFFEB,
		APP12 = 0xFFEC,
		APP13 = 0xFFED,
		APP14 = 0xFFEE,
		APP15 = 0xFFEF,
		COM = 0xFFFE,
		DAC = 0xFFCC,
		DHP = 0xFFDE,
		DNL = 0xFFDC,
		EXP = 0xFFDF,
		JPG = 0xFFC8,
		/// <summary>
		/// The eight restart markers take consecutive codes.
		/// </summary>
		RST0 = 0xFFD0,
		RST1 = 0xFFD1,
		RST2 = 0xFFD2,
		RST3 = 0xFFD3,
		RST4 = 0xFFD4,
		RST5 = 0xFFD5,
		RST6 = 0xFFD6,
		RST7 = 0xFFD7,
		TEM = 0xFF01
	}
}
