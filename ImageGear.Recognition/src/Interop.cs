/*
 * Declares the records, enum and callback signatures passed to a native recognition library. Each
 * struct is laid out sequentially and packed on 2-byte boundaries so that its field offsets match
 * the native layout. ZONE embeds a RECT and a CheckWordCallback, so a managed checking function
 * travels inside each zone record.
 */
using System;
using System.Runtime.InteropServices;

namespace ImageGear.Recognition
{
    [StructLayout(LayoutKind.Sequential, Pack=2)]
    internal struct OUTPUTCONVERTERINFO
    {
        /// <summary>
        /// ByValTStr inlines a fixed 64-character buffer, so a longer name is cut to 63 characters
        /// plus the terminator.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
        public string Name;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 16)]
        public string DLL;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 8)]
        public string Ext;
        
    };


    [StructLayout(LayoutKind.Sequential, Pack=2)]
    internal struct PROGRESSMONITOR
    {
        public int ProcessId;
        public int Percent;
    };
	
	[StructLayout(LayoutKind.Sequential, Pack=2)]
	internal struct POINT
    {
		public uint x;
		public uint y;
	}
	
	[StructLayout(LayoutKind.Sequential, Pack=2)]
	internal struct RECT
    {
		public int left;
		public int top;
		public int right;
		public int bottom;
	}

	[StructLayout(LayoutKind.Sequential, Pack=2)]
	internal struct SIZE
    {
		public uint cx;
		public uint cy;
	}
	
	[StructLayout(LayoutKind.Sequential, Pack=2)]
	internal struct STATISTIC
    {
		/// <summary>
		/// Field order, not names, fixes the native offsets, so counters and timings must keep this
		/// sequence.
		/// </summary>
		public int iChrNumber;
		public int iWordNumber;
		public int iChrRejected;
		public int iCorrectedWord;
      
		public int iRecognitionTime;
		public int iReadingTime;
		public int iScanTime;
		public int iPreprocTime;
		public int iDecompTime;
	}
    
    internal enum UDSAVESTYLE : int
    {
		INTERNAL=0,
		ORIGINAL=1,
		/// <summary>
		/// TEXT and UNICODE_TEXT implicitly take the values 2 and 3.
		/// </summary>
		TEXT,
		UNICODE_TEXT
	}

    [StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct ZONE
    {
		public RECT rectBBox;      // bouding box
		public ImGearRecZoneType zoneType;    // zone type
		public uint userData;        // user data

		// the following data are used for checking
		public uint chk_control;     // indicates which checking is done (control flag)
		public ImGearRecFillingMethod fm;		    // which kind of filling method is used
		public ImGearRecRecognitionModule rm;  	    // which character recognition method is used
		public ImGearRecFilter filter;               // which kind of filter is used
        /// <summary>
        /// Marshaled as a native function pointer, so the delegate must stay referenced while
        /// native code may call it.
        /// </summary>
        public Callbacks.CheckWordCallback chk_fn;    // user define checking function
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst=16)]
		public string chk_sect;    // check section name
    }
    
}

namespace ImageGear.Recognition.Callbacks
{
    delegate int ProgressCallback(ref ImageGear.Recognition.PROGRESSMONITOR pm, IntPtr context);

    /// <summary>
    /// The word arrives as a null-terminated UTF-16 string, and the verdict goes back through
    /// pOpinion.
    /// </summary>
    delegate int CheckWordCallback(int nZone, [MarshalAs(UnmanagedType.LPWStr)] string pTobechecked, out ImageGear.Recognition.ImGearRecCheckWordOpinion pOpinion, IntPtr reserved);
}
