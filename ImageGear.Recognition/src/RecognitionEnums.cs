// Written from the callers in this part: the recognition add-on's enums and native value types, which no
// file of the repository declares. The members are the ones the part names. No file gives their numbers:
// where only uniqueness matters they get new values (in declaration order), except where a caller fixes
// one (0 for success and for "none"; the feature bit 1 for OCR, from RecognitionLicensing's casts; the
// language range AUTO..VIETNAMESE that the settings check). The native engine is not here to read them.
using System;
using System.Runtime.InteropServices;

namespace ImageGear.Recognition
{
	/// <summary>Recognition modules of the engine (new values, only uniqueness matters).</summary>
	public enum ImGearRecModule
	{
		API, MGR, RSD, SPL, TXT, CHR, IMF, IMG, DCM, DOT, MOR, MTX, FRX, PLUS2W, PLUS3W
	}

	/// <summary>Character recognition modules of a zone (new values, only uniqueness matters).</summary>
	public enum ImGearRecRecognitionModule
	{
		AUTO, OMNIFONT_MOR, DOT, OMNIFONT_MTX, OMNIFONT_FRX, OMNIFONT_PLUS2W, OMNIFONT_PLUS3W
	}

	/// <summary>Filling methods of a zone (new values, only uniqueness matters).</summary>
	public enum ImGearRecFillingMethod
	{
		DEFAULT, OMNIFONT, DRAFTDOT9, DRAFTDOT24, OCRA, OCRB, NO_OCR
	}

	/// <summary>Character filters (no member is named; flags, none set).</summary>
	[Flags]
	public enum ImGearRecFilter
	{
	}

	/// <summary>Languages; the settings accept AUTO..VIETNAMESE, NO lies outside that range.</summary>
	public enum ImGearRecLanguage
	{
		NO = -1,
		AUTO = 0,
		VIETNAMESE = 1
	}

	/// <summary>Preprocessing modes (NO is "off").</summary>
	public enum ImGearRecDeskewMode { NO }
	/// <summary>Preprocessing modes (NO is "off").</summary>
	public enum ImGearRecInvertMode { NO }
	/// <summary>Preprocessing modes (NO is "off").</summary>
	public enum ImGearRecOrientationMode { NO }
	/// <summary>Preprocessing modes (NO is "off").</summary>
	public enum ImGearRecReductionMode { NO }
	/// <summary>Preprocessing modes (NO is "off").</summary>
	public enum ImGearRecResEnhancementMode { NO }

	/// <summary>Page decomposition methods.</summary>
	public enum ImGearRecDecompositionMethod { AUTO }

	/// <summary>Output levels of the formatted output.</summary>
	public enum ImGearRecOutputLevel { AUTO }

	/// <summary>Accuracy/speed trade-off of the recognition (no member is named).</summary>
	public enum ImGearRecTradeoff { }

	/// <summary>Direct text output format (no member is named).</summary>
	public enum ImGearRecDirectTextFormat { }

	/// <summary>Code page types (no member is named).</summary>
	public enum ImGearRecOutputCodePageType { }

	/// <summary>Zone types (new values, only uniqueness matters).</summary>
	public enum ImGearRecZoneType { Picture }

	/// <summary>Checking done on a zone (flags; the control word of the native zone).</summary>
	[Flags]
	public enum ImGearRecZoneCheckingFlags { }

	/// <summary>The answer of a word-checking handler.</summary>
	public enum ImGearRecCheckWordOpinion { UNRESOLVED }

	/// <summary>Processes reported by the progress monitor; other ids are cast as they come.</summary>
	public enum ImGearRecProcess { UNKNOWN = -1 }

	/// <summary>Features that the loaded engine is licensed for.</summary>
	public enum ImGearRecLicenseFeature { Ocr, FormattedOutput }

	/// <summary>Letter make-up bits (flags; new values, only uniqueness matters).</summary>
	[Flags]
	public enum ImGearRecMakeup { IR_RETMARK = 1, IR_LEADCAP = 2 }

	/// <summary>Letter font attribute bits (flags; new values, only uniqueness matters).</summary>
	[Flags]
	public enum ImGearRecFontAttribute { IR_FONT_FIXEDWIDTH = 1, IR_FONT_SANSSERIF = 2 }

	/// <summary>Engine return codes: REC_OK is 0, the success that ThrowOnError returns on. The others
	/// are new values, only uniqueness matters.</summary>
	public enum ImGearRecErrorCodes
	{
		REC_OK = 0,
		API_INIT_ERR,
		API_INIT_WARN,
		FILE_NOMORE_WARN,
		CHR_NOMORE_WARN,
		IMG_NOMORE_WARN,
		NO_TXT_WARN,
		OCR_NO_MODULE_WARN,
		SPL_NOMORE_WARN
	}

	/// <summary>Feature bits of a module, filling method or zone set; OCR is bit 1.</summary>
	[Flags]
	internal enum IGRecFeatures { NONE = 0, OCR = 1 }

	/// <summary>Which image of a page the engine works on.</summary>
	internal enum IMAGINDEX { II_CURRENT }

	/// <summary>How sure set letters are.</summary>
	internal enum LETTERSTRENGTH { LTS_FINAL }

	/// <summary>Line order of image data given to the engine.</summary>
	internal enum IMG_LINEORDER { TOP_DOWN }

	/// <summary>Row padding of image data given to the engine.</summary>
	internal enum IMG_PADDING { PAD_DWORDBOUNDARY }

	/// <summary>Colour order of image data given to the engine.</summary>
	internal enum IMG_RGBORDER { COLOR_BGR }

	/// <summary>An image's size, resolution and pixel layout, as the callers fill it.</summary>
	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct IMG_INFO
	{
		public SIZE Size;
		public SIZE DPI;
		public uint BytesPerLine;
		public ushort BitsPerPixel;
		public short IsPalette;
	}

	/// <summary>Raised for each progress report of the engine.</summary>
	public delegate void ImGearRecProgressEventHandler(object sender, ImGearRecProgressEventArgs e);

	/// <summary>Raised for each word the engine asks a zone to check.</summary>
	public delegate void ImGearRecCheckWordEventHandler(object sender, ImGearRecCheckWordEventArgs e);
}
