namespace App.Core
{
	internal partial class IcoCurFormat
	{
		/// <summary>
		/// The resource type of an icon directory: 1 for icons, 2 for cursors.
		/// </summary>
		public enum IcoCurIDs : short
		{
			ICO = 1,
			CUR = 2
		}

		/// <summary>
		/// One entry of the icon directory (ICONDIRENTRY).
		/// </summary>
		private struct IcoCurDirectoryEntry
		{
			public char bWidth;
			public char bHeight;
			public char bColorCount;
			public char bResereved;
			public short wPlanes;
			public short wBitCount;
			public uint dwBytesInRes;
			public uint dwImageOffset;
		}

		private partial class IcoCurHeader
		{
			public short Reserved;
			public short ResourceType;
			public short ImageCount;
			public IcoCurDirectoryEntry DirectoryEntry;
			public BmpFormat.BITMAPINFOHEADER BitmapInfo;
			public uint RedMask;
			public uint GreenMask;
			public uint BlueMask;
		}
	
		public partial class IcoCurDocument
		{
			/// <summary>
			/// The icon directory read from the start of the file.
			/// </summary>
			private IcoCurHeader iconDirectory;
		}
	}
}
