/*
 * Font description laid out sequentially with ANSI characters, so it can be passed by value to
 * native HPGL code.
 */
using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.HPGL
{
	#region Native Methods
	/// <summary>
	/// this structure describes an HPGL font
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
	internal struct AT_HPGLFONT 
	{
		public int nID;
		public float height;
		public float width;
		public Int32 bItalic;
		public Int32 bWeight;
		public float angle;
		public float slant;
		/// <summary>
		/// Marshalled inline as a fixed block of 30 ANSI characters, not as a pointer to a string.
		/// </summary>
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 30)]
		public char[] szName;
	}
	#endregion
}
