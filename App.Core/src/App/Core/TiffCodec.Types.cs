using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;
using App.Metadata;

namespace App.Core
{
	/// <summary>
	/// Field types of a TIFF directory entry, by their number in the file.
	/// </summary>
	internal enum TiffDataTypes
	{
		BYTE = 1,
		ASCII = 2,
		SHORT = 3,
		LONG = 4,
		RATIONAL = 5,
		SBYTE = 6,
		UNDEFINED = 7,
		SSHORT = 8,
		SLONG = 9,
		SRATIONAL = 10,
		FLOAT = 11,
		DOUBLE = 12
	}

	internal partial class TiffCodec
	{
		/// <summary>
		/// The pixel codec a strip or tile is read or written with. Only uniqueness matters: new values.
		/// </summary>
		internal enum StripCodecType
		{
			Simple,
			Group34,
			LZW,
			JPEG,
			Deflate
		}

		/// <summary>
		/// Values of the Predictor tag.
		/// </summary>
		internal enum TiffPredictorType
		{
			NONE = 1,
			HORIZ_DIFF = 2
		}

		/// <summary>
		/// Values of the PlanarConfiguration tag.
		/// </summary>
		internal enum TiffPlanarConfigurations
		{
			CHUNKY = 1,
			PLANAR = 2
		}

		/// <summary>
		/// The CCITT coding of a strip, from the compression and the T4 options. Only uniqueness
		/// matters: new values.
		/// </summary>
		internal enum TiffGroup34Types
		{
			Huffman,
			G3,
			G3P,
			G32D,
			G32DP,
			G4
		}

		/// <summary>
		/// What the first extra sample of a page is: an associated alpha (ExtraSamples value 1), the
		/// usual unassociated channel, or not known. Only uniqueness matters: new values.
		/// </summary>
		public enum ExtraChannelFirstChannelInfo
		{
			Traditional,
			Alpha,
			Unknown
		}

		/// <summary>
		/// Values of the FillOrder tag.
		/// </summary>
		internal enum TiffFillOrder : ushort
		{
			FillOrder1 = 1,
			FillOrder2 = 2
		}

		public partial class TiffHeader
		{
			public TiffOptions options;
			public int Width;
			public int Height;
			public ImGearTIFFCompression Compression;
			public TiffGroup34Types Group34Type;
			public ImGearPhotoInterpretations PhotoInterp;
			public int SamplesPerPixel;
			public int[] BitsPerSample;
			public short[] ExtraSamplesInfo;
			public TiffPlanarConfigurations PlanarConfig;
			public TiffPredictorType Predictor;
			public TiffFillOrder FillOrder;
			public ImGearOrientationModes Orientation;
			public ImGearResolution Resolution;
			public int RowsPerStrip;
			public int[] StripOffsets;
			public int[] StripBytes;
			public bool Tiled;
			public int TileWidth;
			public int TileHeight;
			public int JPEGInterchangeFormat;
			public bool IsOldWang;
			public bool InvertPixelsOnWrite;
			public bool SaveClassF;
			public byte[] PhotoshopExtraChannelsInfo;
			public string[] PhotoshopExtraChannelsNames;
			public Codecs.ConversionResult ConvInfo;
		}

		public partial class TiffOptions
		{
			public bool BigEndian;
			public bool Save70;
			public bool SaveClassF;
			public bool SaveExif;
			public bool SaveExistingExif;
			public bool IncludePageNumber;
			public bool ImageBeforeIFD;
			public bool LoadFirstUnknownChannelAsPAlpha;
			public bool ReadJPEGasYCBCR;
			public ImGearCompressions MissingCompression;
			public ImGearStripModes StripMode;
			public int TileWidth;
			public int TileHeight;
			public int TileHCount;
			public int TileVCount;
			public string SubIFDpath;
			public ImGearTIFFBitonalPaletteMode BitonalPaletteMode;
		}

		/// <summary>
		/// Values of the ResolutionUnit tag.
		/// </summary>
		internal enum TiffResolutionUnits : ushort
		{
			NO_ABS = 1,
			INCH = 2,
			NO_CENT = 3
		}

		/// <summary>
		/// Values of the old SubfileType tag.
		/// </summary>
		internal enum TiffOldSubFileTypes : ushort
		{
			Image = 1,
			Thumbnail = 2,
			Page = 3
		}

		/// <summary>
		/// The strip decoders and the tile encoders that the codec knows, in the order registered.
		/// </summary>
		ArrayList ie;
		ArrayList ig;

		/// <summary>
		/// How each TIFF field type is held in metadata, and its size in bytes.
		/// </summary>
		static TypeMapping[] id;

		private partial class TypeMapping
		{
			public TiffDataTypes a;
			public ImGearNativeDataTypes ih;
			public int ii;
		}

		public partial class TiffHeader
		{
			/// <summary>
			/// Software names of the old writer whose files need the fill-order fix, and the
			/// copyright text written with it.
			/// </summary>
			static string il;
			static string im;
			static string io;

			/// <summary>
			/// Where the last directory of the file ends.
			/// </summary>
			public int OffsetAfterLastIFD;
		}

		public partial class TiffIfd
		{
			/// <summary>
			/// A directory that claims more entries than this is taken as damaged. No source gives
			/// the value: new.
			/// </summary>
			const int c_MaxTagCount = 4096;

			int ir;
			ushort ip;
			uint iq;
			ImGearMetadataFormats it;
			public TiffIFDEntry[] Entries;
			public int OffsetAfterIFD;
		}

		public partial class TiffFileReader
		{
			/// <summary>
			/// The byte-order mark of the file: 'II' (18761) or 'MM' (19789).
			/// </summary>
			short b;

			/// <summary>
			/// The version number that follows the mark (42).
			/// </summary>
			short c;

			/// <summary>
			/// Where the TIFF data starts in the stream; directory offsets count from there.
			/// </summary>
			int ik;
		}

		public partial struct TiffIFDEntry
		{
			public ushort Tag;
			public short Type;
			public int Count;
			public int Value;
		}

		internal abstract partial class StripCodecFactory
		{
			public abstract StripCodecType Type { get; }

			public abstract StripCodec Create(ImGearDIB dib, TiffHeader header, EndianStream stream, Codecs.RowDecoder decoder);
		}

		internal abstract partial class StripCodec
		{
			/// <summary>
			/// Reads the strip that begins at startRow (of one plane for planar images) and returns
			/// the row after it.
			/// </summary>
			public abstract int LoadStrip(EndianStream stream, int startRow, int plane);
		}

		internal abstract partial class TileCodecFactory
		{
			public abstract StripCodecType Type { get; }

			/// <summary>
			/// The uncompressed writer has no codec of its own: its rows go through the row encoder.
			/// </summary>
			public virtual TileCodec Create(ImGearDIB dib, TiffHeader header, EndianStream stream, Codecs.ConversionResult convInfo, Codecs.RowEncoder encoder)
			{
				return null;
			}
		}

		internal abstract partial class TileCodec
		{
			/// <summary>
			/// Writes the strip or tile that begins at startRow and xStart and returns the row after it.
			/// </summary>
			public virtual int SaveTile(EndianStream stream, int startRow, int xStart, int xCount, int plane)
			{
				return startRow;
			}

			public abstract void Reset();
		}
	}
}
