namespace ImageGear.Formats;

/// <summary>
/// Numeric identifiers of the JPEG metadata nodes. Markers carry their two-byte marker values (for
/// example SOI is 0xFFD8, APP2 0xFFE2); the member names are the names the JPEG metadata table
/// shows, and the numbers are the codes that table gives them.
/// </summary>
public enum ImGearJPEGTagIDs
{
	TEM = 65281,
	SOF0 = 65472,
	SOF1 = 65473,
	SOF2 = 65474,
	SOF3 = 65475,
	DHT = 65476,
	SOF5 = 65477,
	SOF6 = 65478,
	SOF7 = 65479,
	JPG = 65480,
	SOF9 = 65481,
	SOF10 = 65482,
	SOF11 = 65483,
	DAC = 65484,
	SOF13 = 65485,
	SOF14 = 65486,
	SOF15 = 65487,
	RST0 = 65488,
	RST1 = 65489,
	RST2 = 65490,
	RST3 = 65491,
	RST4 = 65492,
	RST5 = 65493,
	RST6 = 65494,
	RST7 = 65495,
	SOI = 65496,
	EOI = 65497,
	SOS = 65498,
	DQT = 65499,
	DNL = 65500,
	DRI = 65501,
	DHP = 65502,
	EXP = 65503,
	JFIF = 65504,
	APP1 = 65505,
	APP2 = 65506,
	APP3 = 65507,
	APP4 = 65508,
	APP5 = 65509,
	APP6 = 65510,
	APP7 = 65511,
	APP8 = 65512,
	APP9 = 65513,
	APP10 = 65514,
	APP11 = 65515,
	APP12 = 65516,
	APP13 = 65517,
	APP14 = 65518,
	APP15 = 65519,
	COM = 65534,
	ICCPROFILEDATA = 393,
	XMP = 395,
	// Named by 187 (new values, only uniqueness matters): the header of the XMP packet and the
	// Photoshop resource trees under APP13.
	IGJPG_XAPMetadataHdr = 396,
	APPLEVELS2K = 397,
	PHOTOSHOP = 398
}
