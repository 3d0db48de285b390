// Written from its callers (ImGearTWAIN, ImGearCap and its containers, ImGearCaps): the TWAIN
// structures, codes and enumerations that the module passes to and reads from the TWAIN data source
// manager (TWAIN_32.dll). Layouts and values are those of the public TWAIN standard (twain.h, packed
// on 2-byte boundaries); names are the ones the callers use. Only the members the callers name.
namespace ImageGear.TWAIN
{
	using System;
	using System.Runtime.InteropServices;

	#region Structures
	[StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Ansi)]
	internal struct TW_VERSION
	{
		public ushort MajorNum;
		public ushort MinorNum;
		public ushort Language;
		public ushort Country;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)]
		public string Info;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Ansi)]
	internal struct TW_IDENTITY
	{
		public uint Id;
		public TW_VERSION Version;
		public ushort ProtocolMajor;
		public ushort ProtocolMinor;
		public uint SupportedGroups;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)]
		public string Manufacturer;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)]
		public string ProductFamily;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)]
		public string ProductName;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_CAPABILITY
	{
		public ushort Cap;
		public ushort ConType;
		public IntPtr hContainer;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_ONEVALUE
	{
		public ushort ItemType;
		public uint Item;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_ARRAY
	{
		public ushort ItemType;
		public uint NumItems;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
		public byte[] ItemList;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_ENUMERATION
	{
		public ushort ItemType;
		public uint NumItems;
		public uint CurrentIndex;
		public uint DefaultIndex;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
		public byte[] ItemList;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_RANGE
	{
		public ushort ItemType;
		public uint MinValue;
		public uint MaxValue;
		public uint StepSize;
		public uint DefaultValue;
		public uint CurrentValue;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_FRAME
	{
		public TW_FIX32 Left;
		public TW_FIX32 Top;
		public TW_FIX32 Right;
		public TW_FIX32 Bottom;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_STATUS
	{
		public ushort ConditionCode;
		public ushort Reserved;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_USERINTERFACE
	{
		public ushort ShowUI;
		public ushort ModalUI;
		public IntPtr hParent;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_IMAGEINFO
	{
		public TW_FIX32 XResolution;
		public TW_FIX32 YResolution;
		public int ImageWidth;
		public int ImageLength;
		public short SamplesPerPixel;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
		public short[] BitsPerSample;
		public short BitsPerPixel;
		public ushort Planar;
		public short PixelType;
		public ushort Compression;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_IMAGELAYOUT
	{
		public TW_FRAME Frame;
		public uint DocumentNumber;
		public uint PageNumber;
		public uint FrameNumber;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Ansi)]
	internal struct TW_FILESYSTEM
	{
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 256)]
		public string InputName;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 256)]
		public string OutputName;
		public IntPtr Context;
		public int Recursive;
		public int FileType;
		public uint Size;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)]
		public string CreateTimeDate;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)]
		public string ModifiedTimeDate;
		public uint FreeSpace;
		public int newImageSize;
		public uint NumberOfFiles;
		public uint NumberOfSnippets;
		public uint DeviceGroupMask;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 508)]
		public byte[] Reserved;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2, CharSet = CharSet.Ansi)]
	internal struct TW_SETUPFILEXFER
	{
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 256)]
		public string FileName;
		public ushort Format;
		public short VRefNum;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_SETUPMEMXFER
	{
		public uint MinBufSize;
		public uint MaxBufSize;
		public uint Preferred;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_MEMORY
	{
		public uint Flags;
		public uint Length;
		public IntPtr TheMem;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_IMAGEMEMXFER
	{
		public ushort Compression;
		public uint BytesPerRow;
		public uint Columns;
		public uint Rows;
		public uint XOffset;
		public uint YOffset;
		public uint BytesWritten;
		public TW_MEMORY Memory;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_ELEMENT8
	{
		public byte Index;
		public byte Channel1;
		public byte Channel2;
		public byte Channel3;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_PALETTE8
	{
		public ushort NumColors;
		public ushort PaletteType;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
		public TW_ELEMENT8[] Colors;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_PENDINGXFERS
	{
		public ushort Count;
		public uint Reserved;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_EVENT
	{
		public IntPtr pEvent;
		public ushort TWMessage;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_CUSTOMDSDATA
	{
		public int InfoLength;
		public IntPtr InfoData;
	}

	/// <summary>
	/// The Windows message that the message loop hands to the source (only its size is used here).
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	internal struct MSG
	{
		public IntPtr hwnd;
		public uint message;
		public IntPtr wParam;
		public IntPtr lParam;
		public uint time;
		public int ptX;
		public int ptY;
	}
	#endregion

	#region Triplet and return codes
	/// <summary>TWRC_ return codes of DSM_Entry.</summary>
	internal enum IGReturnCodes : ushort
	{
		SUCCESS = 0,
		FAILURE = 1,
		CANCEL = 3,
		DSEVENT = 4,
		XFERDONE = 6,
		ENDOFLIST = 7
	}

	/// <summary>TWCC_ condition codes of DAT_STATUS.</summary>
	internal enum IGConditionCodes : ushort
	{
		SUCCESS = 0,
		BUMMER = 1,
		LOWMEMORY = 2,
		NODS = 3,
		MAXCONNECTIONS = 4,
		OPERATIONERROR = 5,
		BADCAP = 6,
		BADPROTOCOL = 9,
		BADVALUE = 10,
		SEQERROR = 11,
		BADDEST = 12,
		CAPUNSUPPORTED = 13,
		CAPBADOPERATION = 14,
		CAPSEQERROR = 15,
		DENIED = 16,
		FILEEXISTS = 17,
		FILENOTFOUND = 18,
		NOTEMPTY = 19,
		PAPERJAM = 20,
		PAPERDOUBLEFEED = 21,
		FILEWRITEERROR = 22,
		CHECKDEVICEONLINE = 23
	}

	/// <summary>DG_ data groups.</summary>
	[Flags]
	internal enum IGDataGroups : uint
	{
		CONTROL = 0x0001,
		IMAGE = 0x0002
	}

	/// <summary>DAT_ data argument types.</summary>
	internal enum IGDataArgumentType : ushort
	{
		CAPABILITY = 0x0001,
		EVENT = 0x0002,
		IDENTITY = 0x0003,
		PARENT = 0x0004,
		PENDINGXFERS = 0x0005,
		SETUPMEMXFER = 0x0006,
		SETUPFILEXFER = 0x0007,
		STATUS = 0x0008,
		USERINTERFACE = 0x0009,
		CUSTOMDATA = 0x000c,
		FILESYSTEM = 0x000e,
		IMAGEINFO = 0x0101,
		IMAGELAYOUT = 0x0102,
		IMAGEMEMXFER = 0x0103,
		NATIVE = 0x0104,
		FILEXFER = 0x0105,
		PALETTE8 = 0x010a
	}

	/// <summary>MSG_ messages.</summary>
	internal enum IGMessages : ushort
	{
		NULL = 0x0000,
		GET = 0x0001,
		GETDEFAULT = 0x0003,
		GETFIRST = 0x0004,
		GETNEXT = 0x0005,
		SET = 0x0006,
		RESET = 0x0007,
		XFERREADY = 0x0101,
		CLOSEDSREQ = 0x0102,
		CLOSEDSOK = 0x0103,
		DEVICEEVENT = 0x0104,
		OPENDSM = 0x0301,
		CLOSEDSM = 0x0302,
		OPENDS = 0x0401,
		CLOSEDS = 0x0402,
		USERSELECT = 0x0403,
		DISABLEDS = 0x0501,
		ENABLEDS = 0x0502,
		ENABLEDSUIONLY = 0x0503,
		PROCESSEVENT = 0x0601,
		ENDXFER = 0x0701,
		CHANGEDIRECTORY = 0x0801,
		CREATEDIRECTORY = 0x0802,
		DELETE = 0x0803,
		FORMATMEDIA = 0x0804,
		CLOSEFILE = 0x0805,
		GETFIRSTFILE = 0x0806,
		GETFILEINFO = 0x0807,
		GETNEXTFILE = 0x0808,
		RENAME = 0x0809,
		COPY = 0x080a
	}

	/// <summary>TWLG_ language of the application identity.</summary>
	internal enum TW_LANGID : ushort
	{
		USA = 13
	}

	/// <summary>TWCY_ country of the application identity.</summary>
	internal enum TW_COUNTRY : ushort
	{
		USA = 1
	}

	/// <summary>TWMF_ flags of TW_MEMORY.</summary>
	internal enum TMem : uint
	{
		POINTER = 0x0008
	}

	/// <summary>TWFF_ file formats of file transfers (ICAP_IMAGEFILEFORMAT).</summary>
	internal enum IGTwainFileFormats
	{
		TIFF = 0,
		BMP = 2,
		JFIF = 4,
		TIFFMULTI = 6,
		PNG = 7
	}

	/// <summary>TWCP_ compressions (ICAP_COMPRESSION).</summary>
	internal enum IGTwainCompressions
	{
		NONE = 0,
		PACKBITS = 1,
		GROUP31D = 2,
		GROUP31DEOL = 3,
		GROUP32D = 4,
		GROUP4 = 5,
		JPEG = 6,
		LZW = 7,
		PNG = 9,
		RLE4 = 10,
		RLE8 = 11
	}

	/// <summary>TWAIN constants the module compares with.</summary>
	internal static class IGConsts
	{
		/// <summary>TWPA_RGB: TW_PALETTE8 palette type of red, green, blue entries.</summary>
		public const ushort TWPA_RGB = 0;
	}
	#endregion

	#region Public enumerations
	/// <summary>
	/// TWAIN capability identifiers (CAP_, ICAP_ and ACAP_ codes).
	/// </summary>
	public enum ImGearCapabilities
	{
		CAP_XFERCOUNT = 0x0001,
		ICAP_COMPRESSION = 0x0100,
		ICAP_PIXELTYPE = 0x0101,
		ICAP_UNITS = 0x0102,
		ICAP_XFERMECH = 0x0103,
		CAP_AUTHOR = 0x1000,
		CAP_CAPTION = 0x1001,
		CAP_FEEDERENABLED = 0x1002,
		CAP_FEEDERLOADED = 0x1003,
		CAP_TIMEDATE = 0x1004,
		CAP_SUPPORTEDCAPS = 0x1005,
		CAP_EXTENDEDCAPS = 0x1006,
		CAP_AUTOFEED = 0x1007,
		CAP_CLEARPAGE = 0x1008,
		CAP_FEEDPAGE = 0x1009,
		CAP_REWINDPAGE = 0x100a,
		CAP_INDICATORS = 0x100b,
		CAP_PAPERDETECTABLE = 0x100d,
		CAP_UICONTROLLABLE = 0x100e,
		CAP_DEVICEONLINE = 0x100f,
		CAP_AUTOSCAN = 0x1010,
		CAP_THUMBNAILSENABLED = 0x1011,
		CAP_DUPLEX = 0x1012,
		CAP_DUPLEXENABLED = 0x1013,
		CAP_ENABLEDSUIONLY = 0x1014,
		CAP_CUSTOMDSDATA = 0x1015,
		CAP_ENDORSER = 0x1016,
		CAP_JOBCONTROL = 0x1017,
		CAP_ALARMS = 0x1018,
		CAP_ALARMVOLUME = 0x1019,
		CAP_AUTOMATICCAPTURE = 0x101a,
		CAP_TIMEBEFOREFIRSTCAPTURE = 0x101b,
		CAP_TIMEBETWEENCAPTURES = 0x101c,
		CAP_CLEARBUFFERS = 0x101d,
		CAP_MAXBATCHBUFFERS = 0x101e,
		CAP_DEVICETIMEDATE = 0x101f,
		CAP_POWERSUPPLY = 0x1020,
		CAP_CAMERAPREVIEWUI = 0x1021,
		CAP_DEVICEEVENT = 0x1022,
		CAP_SERIALNUMBER = 0x1024,
		CAP_PRINTER = 0x1026,
		CAP_PRINTERENABLED = 0x1027,
		CAP_PRINTERINDEX = 0x1028,
		CAP_PRINTERMODE = 0x1029,
		CAP_PRINTERSTRING = 0x102a,
		CAP_PRINTERSUFFIX = 0x102b,
		CAP_LANGUAGE = 0x102c,
		CAP_FEEDERALIGNMENT = 0x102d,
		CAP_FEEDERORDER = 0x102e,
		CAP_BATTERYMINUTES = 0x1032,
		CAP_BATTERYPERCENTAGE = 0x1033,
		ICAP_AUTOBRIGHT = 0x1100,
		ICAP_BRIGHTNESS = 0x1101,
		ICAP_CONTRAST = 0x1103,
		ICAP_CUSTHALFTONE = 0x1104,
		ICAP_EXPOSURETIME = 0x1105,
		ICAP_FILTER = 0x1106,
		ICAP_FLASHUSED = 0x1107,
		ICAP_GAMMA = 0x1108,
		ICAP_HALFTONES = 0x1109,
		ICAP_HIGHLIGHT = 0x110a,
		ICAP_IMAGEFILEFORMAT = 0x110c,
		ICAP_LAMPSTATE = 0x110d,
		ICAP_LIGHTSOURCE = 0x110e,
		ICAP_ORIENTATION = 0x1110,
		ICAP_PHYSICALWIDTH = 0x1111,
		ICAP_PHYSICALHEIGHT = 0x1112,
		ICAP_SHADOW = 0x1113,
		ICAP_FRAMES = 0x1114,
		ICAP_XNATIVERESOLUTION = 0x1116,
		ICAP_YNATIVERESOLUTION = 0x1117,
		ICAP_XRESOLUTION = 0x1118,
		ICAP_YRESOLUTION = 0x1119,
		ICAP_MAXFRAMES = 0x111a,
		ICAP_TILES = 0x111b,
		ICAP_BITORDER = 0x111c,
		ICAP_CCITTKFACTOR = 0x111d,
		ICAP_LIGHTPATH = 0x111e,
		ICAP_PIXELFLAVOR = 0x111f,
		ICAP_PLANARCHUNKY = 0x1120,
		ICAP_ROTATION = 0x1121,
		ICAP_SUPPORTEDSIZES = 0x1122,
		ICAP_THRESHOLD = 0x1123,
		ICAP_XSCALING = 0x1124,
		ICAP_YSCALING = 0x1125,
		ICAP_BITORDERCODES = 0x1126,
		ICAP_PIXELFLAVORCODES = 0x1127,
		ICAP_JPEGPIXELTYPE = 0x1128,
		ICAP_TIMEFILL = 0x112a,
		ICAP_BITDEPTH = 0x112b,
		ICAP_BITDEPTHREDUCTION = 0x112c,
		ICAP_UNDEFINEDIMAGESIZE = 0x112d,
		ICAP_IMAGEDATASET = 0x112e,
		ICAP_EXTIMAGEINFO = 0x112f,
		ICAP_MINIMUMHEIGHT = 0x1130,
		ICAP_MINIMUMWIDTH = 0x1131,
		ICAP_FLIPROTATION = 0x1136,
		ICAP_BARCODEDETECTIONENABLED = 0x1137,
		ICAP_SUPPORTEDBARCODETYPES = 0x1138,
		ICAP_BARCODEMAXSEARCHPRIORITIES = 0x1139,
		ICAP_BARCODESEARCHPRIORITIES = 0x113a,
		ICAP_BARCODESEARCHMODE = 0x113b,
		ICAP_BARCODEMAXRETRIES = 0x113c,
		ICAP_BARCODETIMEOUT = 0x113d,
		ICAP_ZOOMFACTOR = 0x113e,
		ICAP_PATCHCODEDETECTIONENABLED = 0x113f,
		ICAP_SUPPORTEDPATCHCODETYPES = 0x1140,
		ICAP_PATCHCODEMAXSEARCHPRIORITIES = 0x1141,
		ICAP_PATCHCODESEARCHPRIORITIES = 0x1142,
		ICAP_PATCHCODESEARCHMODE = 0x1143,
		ICAP_PATCHCODEMAXRETRIES = 0x1144,
		ICAP_PATCHCODETIMEOUT = 0x1145,
		ICAP_FLASHUSED2 = 0x1146,
		ICAP_IMAGEFILTER = 0x1147,
		ICAP_NOISEFILTER = 0x1148,
		ICAP_OVERSCAN = 0x1149,
		ICAP_AUTOMATICBORDERDETECTION = 0x1150,
		ICAP_AUTOMATICDESKEW = 0x1151,
		ICAP_AUTOMATICROTATE = 0x1152,
		ICAP_JPEGQUALITY = 0x1153,
		ACAP_AUDIOFILEFORMAT = 0x1201,
		ACAP_XFERMECH = 0x1202
	}

	/// <summary>
	/// The capability messages an application may send (MSG_ codes).
	/// </summary>
	public enum ImGearMessages : ushort
	{
		GET = 0x0001,
		GETCURRENT = 0x0002,
		SET = 0x0006,
		RESET = 0x0007
	}

	/// <summary>
	/// Capability container types (TWON_ codes).
	/// </summary>
	public enum ImGearContainerType
	{
		ARRAY = 3,
		ENUMERATION = 4,
		ONEVALUE = 5,
		RANGE = 6
	}

	/// <summary>
	/// Pixel types (TWPT_ codes, ICAP_PIXELTYPE).
	/// </summary>
	public enum ImGearPixelType
	{
		BW = 0,
		GRAY = 1,
		RGB = 2,
		PALETTE = 3,
		CMY = 4,
		CMYK = 5,
		YUV = 6,
		CIEXYZ = 8
	}

	/// <summary>
	/// Transfer mechanisms (TWSX_ codes, ICAP_XFERMECH).
	/// </summary>
	public enum ImGearXferType
	{
		NATIVE = 0,
		FILE = 1,
		MEMORY = 2
	}

	/// <summary>
	/// Bit order of compressed data (TWBO_ codes, ICAP_BITORDERCODES).
	/// </summary>
	public enum ImGearBitOrder
	{
		LSBFIRST = 0
	}

	/// <summary>
	/// Sense of the pixel values (TWPF_ codes, ICAP_PIXELFLAVOR).
	/// </summary>
	public enum ImGearPixelFlavor
	{
		VANILLA = 1
	}

	/// <summary>
	/// Units of measure (TWUN_ codes, ICAP_UNITS).
	/// </summary>
	public enum ImGearUnits
	{
		INCHES = 0,
		CENTIMETERS = 1,
		PICAS = 2,
		POINTS = 3,
		TWIPS = 4,
		PIXELS = 5
	}

	/// <summary>
	/// File types of a camera file system entry (TWFY_ codes), as the source reports them.
	/// </summary>
	public enum ImGearFileType
	{
	}
	#endregion

	/// <summary>
	/// Handles <see cref="ImGearTWAIN.BeforePage"/>.
	/// </summary>
	public delegate void ImGearTWAINBeforePageEventHandler(object sender, ImGearTWAINBeforePageEventArgs e);

	/// <summary>
	/// Handles <see cref="ImGearTWAIN.AfterPage"/>.
	/// </summary>
	public delegate void ImGearTWAINAfterPageEventHandler(object sender, ImGearTWAINAfterPageEventArgs e);
}
