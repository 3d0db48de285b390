// Written for the build from its callers (IrcImageCodec.cs): the halves of IrcImageCodec that the file
// uses and no part holds: the format's identity in the format list and the header's common fields
// (size, resolution, compression, where the image data starts and where the header ended).
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class IrcImageCodec
	{
		// The IRC format's identity in the format list.
		private void Initialize()
		{
			formatId = ImGearFormats.IRC;
			formatName = "IRC";
			fullFormatName = "IRC image (CCITT G4)";
			defaultFileExtension = "irc";
			mimeTypeName = "image/x-irc";
		}

		public partial class IrcHeader
		{
			internal CommonHeader commonHeader;
		}

		internal struct CommonHeader
		{
			public int BitCount;
			public ImGearResolution Res;
			public ImGearCompressions Compression;
			public int Width;
			public int Height;
			public int ImgOffset;
			public long CurrOffset;
		}
	}
}
