namespace App.Core
{
	internal partial class GifCodec
	{
		/// <summary>
		/// The logical screen descriptor that follows the signature, with the global palette.
		/// </summary>
		private struct GIF_SCREEN_DESC
		{
			public ushort Width;
			public ushort Height;
			public byte Packed;
			public byte BgrColor;
			public byte AspectRatio;
			public byte[] RGB;
		}

		/// <summary>
		/// The image descriptor of a frame, with its local palette.
		/// </summary>
		private struct GIF_IMAGE_DESC
		{
			public ushort Left;
			public ushort Top;
			public ushort Width;
			public ushort Height;
			public byte Packed;
			public byte[] RGB;
		}

		/// <summary>
		/// The graphic control extension (label 0xF9).
		/// </summary>
		private class GifGraphicControlExtension
		{
			public byte Packed;
			public ushort DelayTime;
			public byte ColorIndex;
		}

		/// <summary>
		/// The plain text extension (label 0x01).
		/// </summary>
		private class AT_GIF_TEXT_EXT
		{
			public ushort TextGridLeft;
			public ushort TextGridTop;
			public ushort TextGridWidth;
			public ushort TextGridHeight;
			public byte CellWidth;
			public byte CellHeight;
			public byte TextFgColorIndex;
			public byte TextBgColorIndex;
			public byte[] Data;
		}

		/// <summary>
		/// The comment extension (label 0xFE).
		/// </summary>
		private class AT_GIF_COMM_EXT
		{
			public byte[] Data;
		}

		/// <summary>
		/// The application extension (label 0xFF).
		/// </summary>
		private class AT_GIF_APPL_EXT
		{
			public byte[] Identifier;
			public byte[] AuthentCode;
			public byte[] Data;
		}

		private partial class GifHeader
		{
			public byte[] header;
			public byte[] version;
			public GIF_SCREEN_DESC desc;
			public GIF_IMAGE_DESC dispDesc;
			public byte bpp;
			public bool hasCtrlExt;
			public GifGraphicControlExtension ctrlExt;
		}

		private partial class GifPageData
		{
			public GIF_SCREEN_DESC ScreenDescriptor;
			public GIF_IMAGE_DESC ImageDescriptor;
			public System.Collections.ArrayList Extensions;
			public System.Collections.ArrayList RasterExtensions;
		}
	
		private partial class GifPageIndex
		{
			/// <summary>
			/// The signature and logical screen descriptor read before the frames.
			/// </summary>
			private GifHeader fileHeader;
		}
	}
}
