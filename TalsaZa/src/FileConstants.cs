/*
 * Names integer codes for file formats and load sources as an enum that the ComVisible(false)
 * attribute keeps out of COM. The values are explicit and not contiguous: they run 1 to 7, then 9
 * to 17, 20 to 30 and 50 to 99. No member has the value 8, 18, 19 or any of 31 to 49.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum FileConstants
	{
		FILE_PCX = 1,
		FILE_GIF = 2,
		FILE_TIF = 3,
		FILE_TGA = 4,
		FILE_CMP = 5,
		FILE_BMP = 6,
		/// <summary>
		/// FROM_BUFFER and FILE_HANDLE share one numbering with the format codes, so a value of
		/// this type is not always a file format.
		/// </summary>
		FROM_BUFFER = 7,
		FILE_BITMAP = 9,
		FILE_JFIF = 10,
		FILE_JTIF = 11,
		FILE_BIN = 12,
		FILE_HANDLE = 13,
		FILE_OS2 = 14,
		FILE_WMF = 15,
		FILE_EPS = 16,
		FILE_TIFLZW = 17,
		FILE_LEAD = 20,
		FILE_LEAD1JFIF = 21,
		FILE_LEAD1JTIF = 22,
		FILE_LEAD2JFIF = 23,
		FILE_LEAD2JTIF = 24,
		FILE_CCITT = 25,
		FILE_LEAD1BIT = 26,
		FILE_CCITT_GROUP3_1DIM = 27,
		FILE_CCITT_GROUP3_2DIM = 28,
		FILE_CCITT_GROUP4 = 29,
		FILE_LEAD_NOLOSS = 30,
		FILE_CALS = 50,
		FILE_MAC = 51,
		FILE_IMG = 52,
		FILE_MSP = 53,
		FILE_WPG = 54,
		FILE_RAS = 55,
		FILE_PCT = 56,
		FILE_PCD = 57,
		FILE_DXF = 58,
		FILE_AVI = 59,
		FILE_WAV = 60,
		FILE_FLI = 61,
		FILE_CGM = 62,
		FILE_EPSTIFF = 63,
		FILE_EPSWMF = 64,
		FILE_CMPNOLOSS = 65,
		FILE_FAX_G3_1D = 66,
		FILE_FAX_G3_2D = 67,
		FILE_FAX_G4 = 68,
		FILE_WFX_G3_1D = 69,
		FILE_WFX_G4 = 70,
		FILE_ICA_G3_1D = 71,
		FILE_ICA_G3_2D = 72,
		FILE_ICA_G4 = 73,
		FILE_OS2_2 = 74,
		FILE_PNG = 75,
		FILE_PSD = 76,
		FILE_RAWICA_G3_1D = 77,
		FILE_RAWICA_G3_2D = 78,
		FILE_RAWICA_G4 = 79,
		FILE_FPX = 80,
		FILE_FPX_SINGLE_COLOR = 81,
		FILE_FPX_JPEG = 82,
		FILE_FPX_JPEG_QFACTOR = 83,
		FILE_BMP_RLE = 84,
		FILE_TIF_CMYK = 85,
		FILE_TIFLZW_CMYK = 86,
		FILE_TIF_PACKBITS = 87,
		FILE_TIF_PACKBITS_CMYK = 88,
		FILE_DICOM_GRAY = 89,
		FILE_DICOM_COLOR = 90,
		FILE_WIN_ICO = 91,
		FILE_WIN_CUR = 92,
		FILE_TIF_YCC = 93,
		FILE_TIFLZW_YCC = 94,
		FILE_TIF_PACKBITS_YCC = 95,
		FILE_EXIF = 96,
		FILE_EXIF_YCC = 97,
		FILE_EXIF_JPEG = 98,
		/// <summary>
		/// 99 is the highest value. Casting a larger integer, or one that falls in a gap, gives an
		/// unnamed enum value rather than an error.
		/// </summary>
		FILE_AWD = 99
	}
}
