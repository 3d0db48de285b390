/*
 * Reads and writes TIFF images for the imaging library. Detection checks the byte-order mark, page
 * enumeration follows the chain of image file directories, each directory becomes a metadata tree,
 * and a TiffHeader derives from that tree the fields that drive decoding. Pixels are decoded by
 * strip codecs, found by compression family in a list of factories the constructor registers, and
 * written through a second factory list. Writing runs the other way: header fields, user tags,
 * EXIF and XMP are gathered into one tag tree, pixel data and directory are laid out in the
 * stream, and the new directory is spliced into the next-directory chain. A static table pairs
 * each TIFF field type with a native type and a value size, and both the reader and the writer use
 * it. Readers call DecodeHeader, then CreatePage, then DecodePixels or DecodeTile on the same
 * header.
 */
using System;
using App.Metadata;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Header definition, details-handling and basic-methods for the TIFF format.
	/// </summary>
	internal partial class TiffCodec : Codecs.RasterFormatBase
	{
		/// <summary>
		/// Finds the native type for a TIFF field type by scanning the static table id in order and
		/// taking the first match; UNKNOWN comes back when nothing matches. UNDEFINED is listed
		/// twice in the table, so the earlier entry wins and UNDEFINED values are read as UINT8
		/// rather than RAW_DATA.
		/// </summary>
		static ImGearNativeDataTypes ChangeDataType(TiffDataTypes type)
		{
			ImGearNativeDataTypes n = ImGearNativeDataTypes.UNKNOWN;
			foreach (TypeMapping mapping in id)
			{
				if (mapping.a == type)
				{
					n = mapping.ih;
					break;
				}
			}
			return n;
		}

		/// <summary>
		/// Completes the tile grid in options for the two tiled strip modes and reports whether the
		/// image is tiled. TILED_HRXVL takes tile counts and derives tile sizes; TILED_WRXHL takes
		/// tile sizes and derives counts. A zero input is replaced by 1 in options before dividing,
		/// so the caller's options object is changed. For any other mode it returns false, with the
		/// full image size as the single tile.
		/// </summary>
		static bool ComputeTileLayout(TiffOptions options, int width, int height, out int tileWidth, out int tileHeight)
		{
			bool tiled = false;
			tileHeight = height;
			tileWidth = width;
			if (options.StripMode == ImGearStripModes.TILED_HRXVL)
			{
				// Example: width 1000 with TileHCount 3 gives (999 / 3) + 1 = 334, and 3 tiles of
				// 334 cover 1002 columns, enough for 1000.
				tiled = true;
				if (options.TileHCount == 0)
				{
					options.TileHCount = 1;
				}
				//standard formula (ceil implemented with division truncate)
				options.TileWidth = (width - 1) / options.TileHCount + 1;
				if (options.TileVCount == 0)
				{
					options.TileVCount = 1;
				}
				options.TileHeight = (height - 1) / options.TileVCount + 1;
				tileHeight = options.TileHeight;
				tileWidth = options.TileWidth;
			}
			else if (options.StripMode == ImGearStripModes.TILED_WRXHL)
			{
				// Example: width 1000 with TileWidth 256 gives (999 / 256) + 1 = 4 tiles across;
				// height 300 with TileHeight 256 gives 2 tiles down.
				tiled = true;
				if (options.TileWidth == 0)
				{
					options.TileWidth = 1;
				}
				//standard formula (ceil implemented with division truncate)
				options.TileHCount = (width - 1) / options.TileWidth + 1;
				if (options.TileHeight == 0)
				{
					options.TileHeight = 1;
				}
				options.TileVCount = (height - 1) / options.TileHeight + 1;
				tileHeight = options.TileHeight;
				tileWidth = options.TileWidth;
			}
			return tiled;
		}

		/// <summary>
		/// Reverse of ChangeDataType. The first table entry whose native type matches gives the
		/// TIFF type and the byte size per value that WriteData uses. UINT8 resolves to BYTE
		/// because BYTE is listed before UNDEFINED, and RAW_DATA resolves to UNDEFINED. A native
		/// type absent from the table yields null, so WriteData must only receive leaves whose
		/// native type is in the table.
		/// </summary>
		static TypeMapping FindTypeMapping(ImGearNativeDataTypes nativeType)
		{
			TypeMapping found = null;
			foreach (TypeMapping mapping in id)
			{
				if (mapping.ih == nativeType)
				{
					found = mapping;
					break;
				}
			}
			return found;
		}

		/// <summary>
		/// Decodes a value that fits in the 4-byte value field of an IFD entry; value is that field
		/// as read in the stream's byte order. With more than one value, the int is turned back
		/// into its four file bytes and handed to DecodeValueBytes. A single value is
		/// left-justified in the field, so in big-endian order a byte sits in the top 8 bits and a
		/// short in the top 16. Example: big-endian SHORT 3 is stored as 00 03 00 00, read as
		/// 0x00030000, and &gt;&gt; 16 gives 3; little-endian stores 03 00 00 00, read as 3.
		/// </summary>
		static object DecodeInlineValue(TiffDataTypes type, int count, IGByteOrder byteOrder, int value)
		{
			object n = null;
			if (count > 1)
			{
				byte[] bytes = ByteConverter.GetBytesInt32(value, byteOrder);
				n = DecodeValueBytes(type, count, byteOrder, bytes);
			}
			else
			{
				switch (type)
				{
					// These types take 8 bytes per value, so a single one does not fit the field;
					// n stays null and the check below reports INTERNAL_FAILURE.
					case TiffDataTypes.RATIONAL:
					case TiffDataTypes.SRATIONAL:
					case TiffDataTypes.DOUBLE:
						break;
					case TiffDataTypes.ASCII:
						if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
						{
							n = Convert.ToString((byte)value);
						}
						else
						{
							n = Convert.ToString((byte)(value >> 24));
						}
						break;
					// Same left-justification as above: little-endian takes the low 16 bits,
					// big-endian the high 16. SHORT and SSHORT both become a signed short, so an
					// unsigned SHORT above 32767 arrives negative; ToUInt turns it back, for
					// example -25536 into 40000.
					case TiffDataTypes.SHORT:
					case TiffDataTypes.SSHORT:
						if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
						{
							n = (short)value;
						}
						else
						{
							n = (short)(value >> 16);
						}
						break;
					case TiffDataTypes.LONG:
					case TiffDataTypes.SLONG:
						n = value;
						break;
					case TiffDataTypes.FLOAT:
						n = (float)value;
						break;
					// BYTE and any unlisted type take the byte at the front of the field: the low
					// 8 bits in little-endian order, the high 8 bits in big-endian order.
					case TiffDataTypes.BYTE:
					default:
						if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
						{
							n = (byte)value;
						}
						else
						{
							n = (byte)(value >> 24);
						}
						break;
				}
			}
			if (n == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
			}
			return n;
		}

		/// <summary>
		/// Decodes value bytes, read from an offset or rebuilt from an inline field, into a boxed
		/// value of the matching CLR type. Each branch first caps count at the number of whole
		/// values the buffer holds, so a short buffer yields fewer values instead of an index
		/// error. Rationals, floats and doubles come back as a scalar when count is 1 and as an
		/// array otherwise; SHORT and LONG results are not unwrapped here.
		/// </summary>
		static object DecodeValueBytes(TiffDataTypes type, int count, IGByteOrder byteOrder, byte[] data)
		{
			object n = null;

			switch (type)
			{
				case TiffDataTypes.ASCII:
					n = TextCodec.GetTrimmedString(count, data, 0);
					break;
				case TiffDataTypes.SHORT:
				case TiffDataTypes.SSHORT:
					// Example: a SHORT entry declaring 5 values over an 8-byte buffer is cut to 4
					// values.
					count = Math.Min(count, data.Length / 2);
					n = ArrayResizer.a(count, data, 0, byteOrder);
					break;
				case TiffDataTypes.LONG:
				case TiffDataTypes.SLONG:
					count = Math.Min(count, data.Length / 4);
					n = ArrayConversions.ToInt32Array(count, data, 0, byteOrder);
					break;
				case TiffDataTypes.RATIONAL:
				case TiffDataTypes.SRATIONAL:
					count = Math.Min(count, data.Length / 8);
					ImGearRationalInt[] rationals = ArrayConversions.ToRationalArray(count, data, 0, byteOrder);
					if (count == 1)
					{
						n = rationals[0];
					}
					else
					{
						n = rationals;
					}
					break;
				case TiffDataTypes.FLOAT:
					count = Math.Min(count, data.Length / 4);
					float[] floats = ArrayConversions.ToSingleArray(count, data, 0);
					if (count == 1)
					{
						n = floats[0];
					}
					else
					{
						n = floats;
					}
					break;
				case TiffDataTypes.DOUBLE:
					count = Math.Min(count, data.Length / 8);
					double[] doubles = ArrayConversions.ToDoubleArray(count, data, 0);
					if (count == 1)
					{
						n = doubles[0];
					}
					else
					{
						n = doubles;
					}
					break;
				case TiffDataTypes.BYTE:
				default:
					// Byte values are returned as the buffer itself when the lengths agree. When
					// they differ, as with an inline field of 4 bytes holding 3 BYTE values, the
					// buffer is resized to count and the padding byte drops out.
					if (count != data.Length)
					{
						data = (byte[])ArrayResizer.Resize((Array)data, count);
					}
					n = data;
					break;
			}
			if (n == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
			}
			return n;
		}

		/// <summary>
		/// Packs a value into the 4-byte value field of an IFD entry so that, written as an int in
		/// byteOrder, its bytes land in file order; it mirrors DecodeInlineValue. Multi-value data,
		/// arrays and strings are encoded to bytes, copied into a zeroed 4-byte buffer and read
		/// back as an int in the same order, which requires the encoded bytes to be at most 4 long.
		/// Single scalars are placed by shifting: in big-endian order a byte moves to the top 8
		/// bits and a short to the top 16.
		/// </summary>
		static int EncodeInlineValue(TiffDataTypes type, int count, IGByteOrder byteOrder, object value)
		{
			int n = 0;

			if (count > 1 || value is Array || value is string)
			{
				byte[] bytes = EncodeValueBytes(type, count, byteOrder, value);
				byte[] buffer = new byte[4];
				bytes.CopyTo(buffer, 0);
				// Reading back in the byte order the entry is later written with keeps the bytes
				// in their original order. Example: bytes 01 02 in big-endian order become
				// 0x01020000 and are written as 01 02 00 00.
				n = ByteConverter.ReadInt32(buffer, 0, byteOrder);
			}
			else if (value is byte)
			{
				if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
				{
					n = (byte)value;
				}
				else
				{
					n = ((byte)value) << 24;
				}
			}
			else if (value is sbyte)
			{
				if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
				{
					n = (sbyte)value;
				}
				else
				{
					n = ((sbyte)value) << 24;
				}
			}
			else if (value is string)
			{
				if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
				{
					n = Convert.ToByte((string)value);
				}
				else
				{
					n = Convert.ToByte((string)value) << 24;
				}
			}
			else if (value is ushort)
			{
				// Example: ushort 2 in big-endian order becomes 0x00020000 and is written as 00 02
				// 00 00; in little-endian order it stays 2 and is written as 02 00 00 00.
				if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
				{
					n = (ushort)value;
				}
				else
				{
					n = ((ushort)value) << 16;
				}
			}
			else if (value is short)
			{
				if (byteOrder == IGByteOrder.LITTLE_ENDIAN)
				{
					n = (short)value;
				}
				else
				{
					n = ((short)value) << 16;
				}
			}
			else if (value is uint)
			{
				n = (int)((uint)value);
			}
			else if (value is int)
			{
				n = (int)value;
			}
			else if (value is ImGearRationalInt)
			{
				// Rationals and doubles need 8 bytes and do not fit the field; WriteData sends
				// them to EncodeValueBytes, so arriving here reports INTERNAL_FAILURE.
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
			}
			else if (value is float)
			{
				n = (int)((float)value);
			}
			else if (value is double)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Unknown type for TIFF: " + value.GetType().ToString() + ".");
			}
			return n;
		}

		/// <summary>
		/// Encodes a value stored outside its entry into bytes in byteOrder; WriteData writes these
		/// after the directory. Array branches encode count elements, passing count times the
		/// element size as the byte length. A byte array is returned as it is, with no new buffer.
		/// Scalar rationals and doubles get an 8-byte buffer, and any other type reports
		/// INTERNAL_FAILURE with the runtime type name.
		/// </summary>
		static byte[] EncodeValueBytes(TiffDataTypes type, int count, IGByteOrder byteOrder, object value)
		{
			byte[] n = null;

			if (value is ImGearRationalInt)
			{
				n = new byte[8];
				ByteConverter.WriteRational((ImGearRationalInt)value, n, 0, byteOrder);
			}
			else if (value is double)
			{
				n = new byte[8];
				ByteConverter.WriteDouble((double)value, n, 0);
			}
			else if (value is byte[])
			{
				n = (byte[])value;
			}
			else if (value is sbyte[])
			{
				n = new byte[count];
				((sbyte[])value).CopyTo(n, 0);
			}
			else if (value is string)
			{
				string text = (string)value;
				// A string gets a NUL appended unless it already ends with one, matching
				// GetStringCount, which sizes the entry the same way. Example: "abc" is encoded
				// from "abc\0"; an empty string gets no terminator.
				if (text.Length > 0 && text[text.Length - 1] != 0)
				{
					text = text + '\0';
				}
				n = TextCodec.GetDefaultBytes(text);
			}
			else if (value is ushort[])
			{
				n = ArrayConversions.GetBytes(count * 2, (ushort[])value, 0, byteOrder);
			}
			else if (value is short[])
			{
				n = ArrayResizer.a(count * 2, (short[])value, 0, byteOrder);
			}
			else if (value is uint[])
			{
				n = ArrayConversions.GetBytes(count * 4, (uint[])value, 0, byteOrder);
			}
			else if (value is int[])
			{
				n = ArrayConversions.GetBytes(count * 4, (int[])value, 0, byteOrder);
			}
			else if (value is ImGearRationalInt[])
			{
				// Each rational is two 4-byte integers, so count rationals need count * 8 bytes.
				n = ArrayConversions.GetBytes(count * 4 * 2, (ImGearRationalInt[])value, 0, byteOrder);
			}
			else if (value is float[])
			{
				n = ArrayConversions.GetBytes(count * 4, (float[])value, 0, byteOrder);
			}
			else if (value is double[])
			{
				n = ArrayConversions.GetBytes(count * 8, (double[])value, 0, byteOrder);
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Unknown type for TIFF: " + value.GetType().ToString() + ".");
			}
			return n;
		}

		/// <summary>
		/// Reads a scalar tag value as a signed int. Only boxed short and int are recognized; any
		/// other type, including ushort, byte, arrays and null, yields 0, which callers such as the
		/// SamplesPerPixel default treat like a missing value. A short is sign-extended, so a SHORT
		/// of 40000 decoded as -25536 stays negative here.
		/// </summary>
		public static int ToInt(object value)
		{
			if (value is short)
			{
				return (short)value;
			}
			if (value is int)
			{
				return (int)value;
			}

			return 0;
		}

		/// <summary>
		/// Reads a scalar tag value as unsigned, which suits SHORT and LONG fields that hold
		/// unsigned numbers. A short is reinterpreted through ushort, so -25536 becomes 40000; an
		/// int keeps its bits, so -1 becomes 4294967295. Other types yield 0.
		/// </summary>
		public static uint ToUInt(object value)
		{
			if (value is short)
			{
				return (uint)((ushort)(short)value);
			}
			if (value is int)
			{
				return (uint)((int)value);
			}

			return 0;
		}

		/// <summary>
		/// Normalizes a short or int scalar or array into a new int array; shorts are
		/// sign-extended. An int array is cloned, so the result can be modified without changing
		/// the metadata leaf. Any other type, null included, returns null.
		/// </summary>
		public static int[] ToIntArray(object value)
		{
			int[] result = null;
			if (value is short)
			{
				result = new int[] { (short)value };
			}
			else if (value is int)
			{
				result = new int[] { (int)value };
			}
			else if (value is short[])
			{
				short[] source = (short[])value;
				int length = source.GetLength(0);
				result = new int[length];
				for (int i = 0; i < length; i++)
				{
					result[i] = source[i];
				}
			}
			else if (value is int[])
			{
				result = (int[])(((int[])value).Clone());
			}

			return result;
		}

		/// <summary>
		/// Normalizes short or byte data into a new short array, widening bytes as unsigned values
		/// 0 to 255; used for the EXTRA_SAMPLES tag in InitFieldsFromMetadata. Arrays are cloned or
		/// copied, and other types return null.
		/// </summary>
		public static short[] ToShortArray(object value)
		{
			short[] result = null;
			if (value is short)
			{
				result = new short[] { (short)value };
			}
			else if (value is short[])
			{
				result = (short[])(((short[])value).Clone());
			}
			else if (value is byte)
			{
				result = new short[] { (byte)value };
			}
			else if (value is byte[])
			{
				byte[] source = (byte[])value;
				result = new short[source.Length];
				for (int i = 0; i < result.Length; i++)
				{
					result[i] = source[i];
				}
			}

			return result;
		}

		/// <summary>
		/// Builds the decoder for one compression family through the first registered factory whose
		/// Type matches. Factories are tried in registration order, so when two share a type the
		/// earlier one wins. When none matches, INVALID_HEADER_FOR_FORMAT is reported with the type
		/// name.
		/// </summary>
		StripCodec CreateStripCodec(StripCodecType type, ImGearDIB dib, TiffHeader header, EndianStream stream, Codecs.RowDecoder info)
		{
			foreach (object item in ie)
			{
				StripCodecFactory factory = item as StripCodecFactory;
				if (factory != null && factory.Type == type)
				{
					return factory.Create(dib, header, stream, info);
				}
			}

			ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Can't find TIFF pixel codec: " + type.ToString() + ".");

			return null;
		}

		/// <summary>
		/// Appends to the list created in the constructor; appending keeps earlier registrations
		/// ahead in the search of CreateStripCodec.
		/// </summary>
		internal void RegisterStripCodec(StripCodecFactory factory)
		{
			ie.Add(factory);
		}

		public TiffCodec() : base()
		{
			// Both factory lists must exist before the registrations below, since
			// RegisterStripCodec adds to ie and RegisterTileCodec to ig. Each decoder factory
			// serves one StripCodecType chosen in DecodePixels, and each writer factory one type
			// looked up by CreateTileCodec.
			ie = new ArrayList();
			ig = new ArrayList();

			this.p();
			this.r();

			//Codecs
			RegisterStripCodec(new Group34StripDecoderFactory());
			RegisterStripCodec(new TiffStripCodecFactory());
			RegisterStripCodec(new DeflateStripDecoderFactory());
			RegisterStripCodec(new LzwStripDecoderFactory());
			RegisterStripCodec(new JpegReadCodecFactory());

			//Writers
			RegisterTileCodec(new Group34StripEncoderFactory());
			RegisterTileCodec(new TiffSimpleCodecInfo());
			RegisterTileCodec(new LzwStripEncoderFactory());
			RegisterTileCodec(new DeflateStripEncoderFactory());
			RegisterTileCodec(new JpegWriteCodecFactory());
		}

		public override bool CanBeDetected(EndianStream stream)
		{
			// Detection needs the detection data, so this overload only reports INTERNAL_FAILURE;
			// detection goes through the overload that takes DetectData.
			ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Wrong overload has been called. Use overload that has DetectData parameter.");
			return false;
		}

		public override bool CanBeDetected(EndianStream stream, ref IGDetectData DetectData)
		{
			// Accepts the stream when detection already produced a TIF metadata node with a tree
			// below it; otherwise it checks the file bytes. Each accepted mark is one byte
			// repeated, so reading it as little-endian gives the same value in either file order.
			// The third byte is then compared with 0xBC and must differ. The stream is left up to
			// three bytes further on and is not rewound, so callers reposition before reading, as
			// GetPageCount does by seeking to 0.
			bool detected = false;

			if (DetectData.Metadata != null && DetectData.Metadata.Child is ImGearMetadataTree && ((ImGearMetadataNode)DetectData.Metadata).Format == ImGearMetadataFormats.TIF)
			{
				detected = true;
			}
			if (!detected)
			{
				byte[] signature = new byte[2];
				int read = stream.ReadMax(signature, 0, 2);
				if (read == 2)
				{
					short byteOrderMark = ByteConverter.ReadInt16(signature, 0, IGByteOrder.LITTLE_ENDIAN);
					if (byteOrderMark == 18761 || byteOrderMark == 19789)
					{
						byte excludedMarker = 0xBC;
						if (stream.ReadByte() != excludedMarker)
						{
							detected = true;
						}
					}
				}
			}

			return detected;
		}

		public override int GetPageCount(EndianStream stream, Codecs.FormatOptions FrmtOptions)
		{
			// Counts pages from the start of the stream. Directories flagged as thumbnails are
			// left out unless no other image directory exists, in which case TiffFileReader.Read
			// reparses with thumbnails allowed, so a file whose only directory is a thumbnail
			// still counts it.
			TiffFileReader reader = new TiffFileReader();
			stream.Seek(0, IGSeekOrigin.BEGIN);
			reader.Read(stream, true);
			reader.GetMetadata();
			return reader.PageCount;
		}

		public override Codecs.PageCollectionBase DecodeDocumentHeader(EndianStream stream, bool readMetaData, Codecs.FormatOptions frmtOptions)
		{
			// Parses the directory chain from the current stream position rather than from 0, so
			// the stream must already be at the TIFF header. The reader itself is returned as the
			// document's page collection.
			TiffFileReader reader = new TiffFileReader();
			reader.Read(stream, true);
			reader.GetMetadata();

			return reader;
		}

		public ImGearMetadataTree ReadMetadataTree(EndianStream stream, long offset)
		{
			// Parses the first directory of a TIFF embedded at offset in a larger stream and
			// returns a copy of its tag tree; an unknown mark returns null. The version word is
			// read and not checked. The first-directory offset, like every offset inside, counts
			// from offset, which is why offset is added when seeking and passed to ReadMetadata as
			// the start. The stream's byte order and position are left changed.
			stream.Seek(offset, IGSeekOrigin.BEGIN);

			// Both marks are one byte repeated, so this read gives the same value in either byte
			// order.
			short byteOrderMark = stream.ReadInt16();
			if (byteOrderMark == 18761)
			{
				stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			}
			else if (byteOrderMark == 19789)
			{
				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
			}
			else
			{
				return null;
			}
			stream.ReadInt16();
			long ifdOffset = stream.ReadInt32();

			TiffOptions options = (TiffOptions)GetOptions();
			TiffHeader header = new TiffHeader();
			stream.Seek(ifdOffset + offset, IGSeekOrigin.BEGIN);
			header.ReadMetadata(stream, options, new ImGearLoadOptions(), (int)offset);
			return (ImGearMetadataTree)((ImGearMetadataNode)header.Metadata).Clone();
		}

		void ApplyByteOrder(ImGearMetadataTree metadata, EndianStream stream)
		{
			// Sets the stream's byte order from the BYTE_ORDER leaf of document metadata, for
			// headers built from cached metadata, where the file header that ReadHeader would use
			// to set the order is not read again. Nothing changes when the tree or the leaf is
			// missing or the stored value is neither mark.
			if (metadata != null)
			{
				ImGearMetadataLeaf leaf = LookUpTagLeaf(metadata, ImGearTIFTagIDs.BYTE_ORDER);
				if (leaf != null)
				{
					short byteOrderMark = (short)ToInt(leaf.Data);
					if (byteOrderMark == 18761)
					{
						stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
					}
					else if (byteOrderMark == 19789)
					{
						stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
					}
				}
			}
		}

		public override Codecs.FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			// Header decoding needs detection and load options; this overload only reports
			// INTERNAL_FAILURE.
			ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Wrong overload has been called. Use overload that has DetectData parameter.");
			return null;
		}

		public override Codecs.FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions, IGDetectData DetectData, ImGearLoadOptions loadOptions)
		{
			// Returns the header for page PageNum. For page 0, when detection supplied a non-empty
			// TIF tree, the header is built from that tree without parsing directories again, and
			// the stream's byte order is then restored from the document metadata. Otherwise, or
			// when that build gives null, the directory chain is parsed from offset 0 up to page
			// PageNum, which must exist, and that page's directory is read with the caller's
			// options.
			Codecs.FormatInfoBase header = null;

			if (DetectData.Metadata != null && PageNum == 0 && DetectData.Metadata.Child is ImGearMetadataTree && ((ImGearMetadataNode)DetectData.Metadata).Format == ImGearMetadataFormats.TIF)
			{
				ImGearMetadataTree metadata = (ImGearMetadataTree)DetectData.Metadata.Child;
				if (metadata.Children.Count != 0)
				{
					header = CreateHeaderFromMetadata(stream, (TiffOptions)frmtOptions, metadata);
					if (header != null && DetectData.DocumentMetadata != null)
					{
						ApplyByteOrder((ImGearMetadataTree)DetectData.DocumentMetadata.Child, stream);
					}
				}
			}

			if (header == null)
			{
				TiffFileReader reader = new TiffFileReader();
				stream.Seek(0, IGSeekOrigin.BEGIN);
				// The page limit stops the walk early: asking for page 2 parses at most 3 image
				// directories, enough to know its offset.
				reader.Read(stream, true, PageNum + 1);
				// With the limit, PageCount is at most PageNum + 1, so PageNum is out of range
				// exactly when fewer directories exist.
				if (PageNum >= reader.PageCount)
				{
					ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Page does not exist.", PageNum, reader.PageCount);
				}
				stream.Seek(reader.GetPageOffset(PageNum), IGSeekOrigin.BEGIN);
				header = ReadPageHeader(stream, (TiffOptions)frmtOptions, loadOptions);
			}

			return header;
		}

		public override void DecodeTile(ImGearRasterPage page, EndianStream stream, Codecs.FormatInfoBase header, IImGearPoint TileIndexes)
		{
			// Decodes one tile by narrowing the header's offset table to that tile and running the
			// strip pipeline on it. Tiles are numbered row by row: with Width 1000 and TileWidth
			// 256 there are 3 + 1 = 4 tiles across, so tile (1, 2) has index 1 + 2 * 4 = 9. An
			// index past the offset table decodes nothing.
			TiffHeader tiffHeader = (TiffHeader)header;

			GetTileDimensions(header);
			int tilesAcross = tiffHeader.Width / tiffHeader.TileWidth + (tiffHeader.Width % tiffHeader.TileWidth > 0 ? 1 : 0);
			int tileIndex = TileIndexes.X + TileIndexes.Y * tilesAcross;

			if (tileIndex < tiffHeader.StripOffsets.Length)
			{
				int[] allOffsets = tiffHeader.StripOffsets;
				int[] tileOffsets = null;

				if (tiffHeader.PlanarConfig == TiffPlanarConfigurations.CHUNKY)
				{
					tileOffsets = new int[] { tiffHeader.StripOffsets[tileIndex] };
				}
				else
				{
					// In planar files the offset table lists every tile of the first channel, then
					// every tile of the next. Example: 4 tiles across and 3 down give 12 per
					// plane, so tile 9 of channel 2 sits at 9 + 2 * 12 = 33.
					int planeIndex = 0;
					int channelCount = ((ImGearPage)page).DIB.ChannelDepths.Length;
					int tilesPerPlane = tilesAcross * (tiffHeader.Height / tiffHeader.TileHeight + (tiffHeader.Height % tiffHeader.TileHeight > 0 ? 1 : 0));
					tileOffsets = new int[channelCount];
					for (int channel = 0; channel < channelCount; channel++)
					{
						planeIndex = tileIndex + channel * tilesPerPlane;
						// A channel whose index falls past the table keeps offset 0, and
						// LoadStrips skips zero offsets, so that channel is left undecoded.
						if (planeIndex < tiffHeader.StripOffsets.Length)
						{
							tileOffsets[channel] = tiffHeader.StripOffsets[planeIndex];
						}
					}
				}
				// The full table is swapped out only for this call and put back afterwards, so the
				// header still lists every tile for the next DecodeTile call.
				tiffHeader.StripOffsets = tileOffsets;

				DecodePixels(page, stream, header);

				tiffHeader.StripOffsets = allOffsets;
			}
		}

		public override ImGearSize GetImageDimensions(Codecs.FormatInfoBase header)
		{
			// Reports the full image size; a header of another type gives 0 by 0.
			ImGearSize size = default(ImGearSize);
			size.cX = size.cY = 0;

			if (header is TiffHeader)
			{
				TiffHeader tiffHeader = (TiffHeader)header;
				size.cY = tiffHeader.Height;
				size.cX = tiffHeader.Width;
			}

			return size;
		}

		public override ImGearSize GetTileDimensions(Codecs.FormatInfoBase header)
		{
			// Reports the tile size, or 0 by 0 when the header is not a tiled TiffHeader.
			ImGearSize size = default(ImGearSize);
			size.cX = size.cY = 0;

			if (header is TiffHeader && ((TiffHeader)header).Tiled)
			{
				TiffHeader tiffHeader = (TiffHeader)header;
				size.cY = tiffHeader.TileHeight;
				size.cX = tiffHeader.TileWidth;
			}

			return size;
		}

		public override bool IsTiled(Codecs.FormatInfoBase header)
		{
			return header is TiffHeader && ((TiffHeader)header).Tiled;
		}

		public Codecs.FormatInfoBase CreateHeaderFromMetadata(EndianStream stream, Codecs.FormatOptions options, ImGearMetadataTree metadata)
		{
			// Builds a header from an existing tag tree. The tree is cloned so later changes to
			// the header's metadata leave the caller's tree untouched; InitHeaderFields then
			// derives the decoding fields, reading the stream only for JPEG data. options must be
			// a TiffOptions.
			TiffHeader header = new TiffHeader();
			header.Metadata = (ImGearMetadataTree)((ImGearMetadataNode)metadata).Clone();
			header.InitHeaderFields(stream, (TiffOptions)options);
			header.options = (TiffOptions)options;

			return header;
		}

		public Codecs.FormatInfoBase ReadPageHeader(EndianStream stream, Codecs.FormatOptions options, ImGearLoadOptions loadOptions)
		{
			// Reads the directory at the current stream position, so the caller seeks there first,
			// then derives the decoding fields.
			TiffHeader header = new TiffHeader();
			header.Read(stream, (TiffOptions)options, loadOptions);
			header.options = (TiffOptions)options;
			return header;
		}

		public override void DecodePixels(ImGearRasterPage page, EndianStream stream, Codecs.FormatInfoBase UniHdr)
		{
			// Picks the strip decoder for the header's compression and runs it over all strips
			// into the page's DIB. Uncompressed data uses a plain stream row decoder and PackBits
			// a run-length decoder; the other families get no row decoder and rely on their
			// factory. An unknown compression reports INVALID_TYPE. An EndOfStreamException from a
			// truncated file is swallowed, so the rows decoded before it are kept.
			TiffHeader header = (TiffHeader)UniHdr;
			ImGearDIB dib = ((ImGearPage)page).DIB;
			StripCodec codec = null;
			switch (header.Compression)
			{
				case ImGearTIFFCompression.Uncompressed:
					codec = CreateStripCodec(StripCodecType.Simple, dib, header, stream, new Codecs.StreamRowDecoder());
					break;
				case ImGearTIFFCompression.Packbits:
					// Supporting Wang broken "encoding"
					bool reverseBits = false;
					// Bit reversal inside the run-length decoder is requested for fill order 2
					// only when the Software tag matched one of the two writer strings checked in
					// InitFieldsFromMetadata; InvertAndReverseFillOrder uses the opposite
					// condition.
					if (header.FillOrder == TiffFillOrder.FillOrder2 && header.IsOldWang)
					{
						reverseBits = true;
					}
					codec = CreateStripCodec(StripCodecType.Simple, dib, header, stream, new Codecs.ByteOrderRunLengthDecoder(reverseBits, stream.ByteOrder));
					break;
				case ImGearTIFFCompression.CCITT_1D:
				case ImGearTIFFCompression.GROUP_3:
				case ImGearTIFFCompression.GROUP_4:
					codec = CreateStripCodec(StripCodecType.Group34, dib, header, stream, null);
					break;
				case ImGearTIFFCompression.LZW:
					codec = CreateStripCodec(StripCodecType.LZW, dib, header, stream, null);
					break;
				case ImGearTIFFCompression.JPEG:
				case ImGearTIFFCompression.JPEG_2:
					codec = CreateStripCodec(StripCodecType.JPEG, dib, header, stream, null);
					break;
				case ImGearTIFFCompression.Deflate:
				case ImGearTIFFCompression.DeflateObsolete:
					codec = CreateStripCodec(StripCodecType.Deflate, dib, header, stream, null);
					break;
				default:
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);
					break;
			}

			try
			{
				LoadStrips(dib, stream, header, codec);
			}
			catch (System.IO.EndOfStreamException)
			{
			}
		}

		public Codecs.FormatInfoBase ReadHeaderFromMetadata(EndianStream stream, ImGearMetadataTree metadata, int tiffStartOffset)
		{
			// Builds a header from a tag tree read out of another container. The tree is used as
			// it is, not copied, and fresh default options are used. tiffStartOffset matters only
			// when the size has to be read from a JPEG stream.
			TiffHeader header = new TiffHeader();

			Codecs.FormatOptions options = new TiffOptions();
			header.Read(stream, options, metadata, tiffStartOffset);
			header.options = (TiffOptions)options;

			return header;
		}

		internal static bool IsJpegMarkerAt(EndianStream stream, int offset)
		{
			// Reads a 16-bit value at an absolute offset in the stream's current byte order and
			// compares it with the JPEG SOI marker; DetectJpegType sets big-endian order first.
			// The position is restored so the caller's parse can continue.
			bool isSoi = false;
			//save the current position
			long position = stream.Position;

			stream.Seek(offset, IGSeekOrigin.BEGIN);

			JPEGMarker marker = (JPEGMarker)(ushort)stream.ReadInt16();
			if (marker == JPEGMarker.SOI)
			{
				isSoi = true;
			}
			//Restore stream pointer
			stream.Seek(position, IGSeekOrigin.BEGIN);
			return isSoi;
		}

		internal static int ComputeStripBytes(int bitsPerChannel, int width, int bitsPerSample, int samplesPerPixel, bool planar)
		{
			// Returns the length, in elements of the buffer type CreateStripBuffer picks, of one
			// row of width pixels. bitsPerChannel / bitsPerSample is how many stored samples share
			// one element: with an 8-bit DIB and 1-bit samples it is 8, so 1000 pixels need 1000 /
			// 8 = 125 bytes per channel; chunky data multiplies by samplesPerPixel. 12-bit
			// channels are reported as INVALID_TYPE.
			if (bitsPerChannel == 12)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "Saving of 12bpc images to tiled TIFF is not implemented yet.");
			}
			int bytes = MathHelper.CeilDiv(width, bitsPerChannel / bitsPerSample);
			if (!planar)
			{
				bytes *= samplesPerPixel;
			}
			return bytes;
		}

		internal static int ComputeUncompressedRowBytes(int bitsPerChannel, int width, int bitsPerSample, int samplesPerPixel, bool planar)
		{
			int bytes;
			// Row length for untiled data. 12-bit samples are packed, so the length is the row's
			// bit count rounded up to whole bytes: 10 pixels of 3 samples give (360 + 7) / 8 = 45
			// bytes. Other depths use the same count as ComputeStripBytes.
			if (bitsPerSample == 12)
			{
				// 12 bpc works with byte arrays, so there is 1.5 bytes for each pixel channel
				bytes = (width * bitsPerSample * samplesPerPixel + 7) / 8;
			}
			else
			{
				bytes = MathHelper.CeilDiv(width, bitsPerChannel / bitsPerSample);
				if (!planar)
				{
					bytes *= samplesPerPixel;
				}
			}
			return bytes;
		}

		internal static Array CreateStripBuffer(ImGearDIB dib, int tileWidth, int bitsPerSample, int samplesPerPixel, bool planar)
		{
			int length;
			// Allocates one row buffer for a decoder. A tileWidth of 0 means strip layout and
			// sizes the row from the DIB width; otherwise the tile width is used. The element type
			// follows the DIB: bytes for 8-bit channels or 12-bit samples, ints for 32-bit
			// channels, shorts for every other depth.
			if (tileWidth == 0)
			{
				length = ComputeUncompressedRowBytes(dib.BitsPerChannel, dib.Width, bitsPerSample, samplesPerPixel, planar);
			}
			else
			{
				length = ComputeStripBytes(dib.BitsPerChannel, tileWidth, bitsPerSample, samplesPerPixel, planar);
			}
			Array buffer = null;
			if (dib.BitsPerChannel == 8 || bitsPerSample == 12)
			{
				buffer = new byte[length];
			}
			else if (dib.BitsPerChannel == 32)
			{
				buffer = new int[length];
			}
			else
			{
				buffer = new short[length];
			}

			return buffer;
		}

		static void LoadStrips(ImGearDIB dib, EndianStream stream, TiffHeader header, StripCodec codec)
		{
			// Feeds each strip or tile to the codec in table order, skipping zero offsets.
			// LoadStrip receives the next row and returns the row after the data it wrote. In
			// planar files a plane is full when the row reaches the DIB height, and the next strip
			// starts at row 0 of the next plane: with 100 rows in 4 strips of 25, strips 0 to 3
			// fill plane 0 and strip 4 starts plane 1. In chunky files the row just keeps growing.
			int stripCount = header.StripOffsets.GetLength(0);
			bool planar = header.PlanarConfig == TiffPlanarConfigurations.PLANAR;

			int row = 0;
			int plane = 0;
			for (int strip = 0; strip < stripCount; strip++)
			{
				if (header.StripOffsets[strip] > 0)
				{
					stream.Seek(header.StripOffsets[strip], IGSeekOrigin.BEGIN);
					row = codec.LoadStrip(stream, row, plane);
					if (planar && row == dib.Height)
					{
						plane++;
						row = 0;
					}
				}
			}
		}

		internal static void CopyDecodedBytes(TiffHeader header, ImGearDIB dib, byte[] data, int offset, int length, int row, IGByteOrder byteOrder)
		{
			// Finishes one decoded row in data, in place, and copies it into the DIB row. The
			// steps run in this order: WhiteIsZero inversion, undoing the horizontal predictor,
			// CIELAB sign conversion, then a copy or a depth conversion. Depths matching none of
			// the branches leave the raster row untouched.
			byte[] samples = data;

			// invert samples stored with white as zero
			if (header.PhotoInterp == ImGearPhotoInterpretations.WHITEZERO)
			{
				for (int i = 0; i < length; i++)
				{
					samples[offset + i] = (byte)(samples[offset + i] ^ 255);
				}
			}

			int samplesPerPixel = header.SamplesPerPixel;
			// Exactly one horizontal predictor has been defined by the specification.
			if (header.Predictor == TiffPredictorType.HORIZ_DIFF)
			{
				// Each sample adds the same sample of the pixel to its left, working left to right
				// so that neighbour is already restored; the first pixel stays as stored. The
				// sbyte sum cut to a byte wraps modulo 256: 200 and 100 give -56 + 100 = 44, which
				// is 300 - 256. Example with 3 samples: 10,20,30,1,1,1 becomes 10,20,30,11,21,31.
				for (int pixel = samplesPerPixel; pixel < length; pixel += samplesPerPixel)
				{
					for (int sample = 0; sample < samplesPerPixel; sample++)
					{
						samples[offset + pixel + sample] = (byte)((sbyte)samples[offset + pixel + sample] + (sbyte)samples[offset + pixel + sample - samplesPerPixel]);
					}
				}
			}

			ImGearArrayRef raster = dib.GetRaster(row);

			if (header.PhotoInterp == ImGearPhotoInterpretations.CIELAB)
			{
				ConvertSignedLab(samplesPerPixel, dib.ChannelDepths, header.Width, data, offset);
			}

			// bits per pixel in DIB and TIFF sample
			if (dib.BitsPerChannel == header.BitsPerSample[0])
			{
				Array.Copy(data, offset, raster.Content, raster.Offset, length);
			}
			else if (header.BitsPerSample[0] == 2)
			{
				PixelConverter.f(data, offset, (byte[])raster.Content, raster.Offset, dib.Width * dib.ChannelCount);
			}
			else if (header.BitsPerSample[0] == 4)
			{
				PixelConverter.g(data, offset, (byte[])raster.Content, raster.Offset, dib.Width * dib.ChannelCount);
			}
			else if (header.BitsPerSample[0] == 12)
			{
				UnpackTwelveBit(data, offset, (short[])raster.Content, raster.Offset, dib.Width * dib.ChannelCount);
			}
		}

		internal static void CopyDecodedInts(TiffHeader header, ImGearDIB dib, int[] data, int offset, int length, int row, IGByteOrder byteOrder)
		{
			// invert samples stored with white as zero
			if (header.PhotoInterp == ImGearPhotoInterpretations.WHITEZERO)
			{
				for (int i = 0; i < length; i++)
				{
					data[offset + i] = (short)(data[offset + i] ^ 0xFF);
				}
			}

			int samplesPerPixel = header.SamplesPerPixel;
			if (header.Predictor == TiffPredictorType.HORIZ_DIFF)
			{
				for (int pixel = samplesPerPixel; pixel < length; pixel += samplesPerPixel)
				{
					for (int sample = 0; sample < samplesPerPixel; sample++)
					{
						data[offset + pixel + sample] = (short)(data[offset + pixel + sample] + data[offset + pixel + sample - samplesPerPixel]);
					}
				}
			}

			ImGearArrayRef raster = dib.GetRaster(row);

			if (dib.BitsPerChannel == header.BitsPerSample[0])
			{
				Array.Copy(data, offset, raster.Content, raster.Offset, length);
			}
		}

		internal static void CopyDecodedShorts(TiffHeader header, ImGearDIB dib, short[] data, int offset, int length, int row, IGByteOrder byteOrder)
		{
			// invert samples stored with white as zero
			if (header.PhotoInterp == ImGearPhotoInterpretations.WHITEZERO)
			{
				for (int i = 0; i < length; i++)
				{
					data[offset + i] = (short)(data[offset + i] ^ 0xFF);
				}
			}

			int samplesPerPixel = header.SamplesPerPixel;
			// Exactly one horizontal predictor type has been described in the specification.
			if (header.Predictor == TiffPredictorType.HORIZ_DIFF)
			{
				for (int pixel = samplesPerPixel; pixel < length; pixel += samplesPerPixel)
				{
					for (int sample = 0; sample < samplesPerPixel; sample++)
					{
						data[offset + pixel + sample] = (short)(data[offset + pixel + sample] + data[offset + pixel + sample - samplesPerPixel]);
					}
				}
			}

			ImGearArrayRef raster = dib.GetRaster(row);

			if (header.PhotoInterp == ImGearPhotoInterpretations.CIELAB)
			{
				ConvertSignedLab(samplesPerPixel, dib.ChannelDepths, header.Width, data, offset);
			}

			if (dib.BitsPerChannel == header.BitsPerSample[0])
			{
				Array.Copy(data, offset, raster.Content, raster.Offset, length);
			}
		}

		internal static void CopyInterleavedBytes(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count, int channel, int stride)
		{
			for (int i = 0; i < count; i++)
			{
				for (int j = 0; j < stride; j++)
				{
					target[targetOffset + i * stride + j] = source[sourceOffset + i * stride + channel];
				}
			}
		}

		internal static void InvertArray(Array data)
		{
			// Inverts every element bitwise. The element type is taken from the first element, so
			// only byte and short arrays change, and an empty array cannot be passed because
			// GetValue(0) throws for it.
			if (data.GetValue(0) is byte)
			{
				byte[] bytes = (byte[])data;
				for (int i = 0; i < data.Length; i++)
				{
					bytes[i] = (byte)(~bytes[i]);
				}
			}
			else if (data.GetValue(0) is short)
			{
				short[] shorts = (short[])data;
				for (int i = 0; i < data.Length; i++)
				{
					shorts[i] = (short)(~shorts[i]);
				}
			}
		}

		internal static void CopyDecodedShortsWithOffset(TiffHeader header, ImGearDIB dib, short[] data, int offset, int length, int row, IGByteOrder byteOrder, int channelOffset)
		{
			// Copies one plane's decoded 16-bit samples into the interleaved DIB row, for planar
			// files. The predictor runs along the single channel, each value adding the one before
			// it. Target positions start at channelOffset and step by samplesPerPixel: with 3
			// samples and channelOffset 1, source values land at 1, 4, 7 and so on. Copying stops
			// at the DIB row stride or the end of the source, whichever comes first; other depths
			// report INTERNAL_FAILURE.
			if (header.Predictor == TiffPredictorType.HORIZ_DIFF)
			{
				for (int i = 1; i < length; i++)
				{
					data[offset + i] = (short)(data[offset + i] + data[offset + i - 1]);
				}
			}

			ImGearArrayRef raster = dib.GetRaster(row);
			short[] target = (short[])raster.Content;
			int targetOffset = raster.Offset + channelOffset;

			int samplesPerPixel = header.SamplesPerPixel;

			int rowLength = ((ArrayDIB)dib).GetRowStride();
			int sourceEnd = Math.Min(data.Length, offset + length);

			if (header.BitsPerSample[0] == 16)
			{
				for (int t = 0, s = offset; t < rowLength && s < sourceEnd; t += samplesPerPixel, s++)
				{
					target[targetOffset + t] = data[s];
				}
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Operation not defined for this bit depth.");
			}
		}

		internal static void CopyDecodedBytesWithOffset(TiffHeader header, ImGearDIB dib, byte[] data, int offset, int length, int row, IGByteOrder byteOrder, int channelOffset)
		{
			// Byte version of the planar copy: the channel's decoded samples are spread into the
			// interleaved DIB row from channelOffset on, one every samplesPerPixel elements. The
			// predictor first runs along the channel with modulo-256 sums.
			if (header.Predictor == TiffPredictorType.HORIZ_DIFF)
			{
				for (int i = 1; i < length; i++)
				{
					data[offset + i] = (byte)((sbyte)data[offset + i] + (sbyte)data[offset + i - 1]);
				}
			}

			ImGearArrayRef raster = dib.GetRaster(row);
			byte[] target = (byte[])raster.Content;

			int targetOffset = raster.Offset + channelOffset;

			int samplesPerPixel = header.SamplesPerPixel;
			int rowLength = ((ArrayDIB)dib).GetRowStride();
			int sourceEnd = Math.Min(data.Length, offset + length);

			if (header.BitsPerSample[0] == 8)
			{
				for (int t = 0, s = offset; t < rowLength && s < sourceEnd; t += samplesPerPixel, s++)
				{
					target[targetOffset + t] = data[s];
				}
			}
			else if (header.BitsPerSample[0] == 4)
			{
				byte[] nibbles = new byte[2];
				for (int t = 0, s = offset; t < rowLength && s < sourceEnd; t += samplesPerPixel * 2, s++)
				{
					ByteConverter.WriteInt16((short)data[s], nibbles, 0, byteOrder);
					target[targetOffset + t] = nibbles[0];
					target[targetOffset + t + samplesPerPixel] = nibbles[1];
				}
			}
			else if (header.BitsPerSample[0] == 1)
			{
				// 1-bit samples are expanded from the most significant bit down, one DIB element
				// per bit holding 0 or 1: 0xA0 gives 1,0,1,0,0,0,0,0. The inner check stops writes
				// past the row or the array when the row ends inside a byte.
				for (int t = 0, s = offset; t < rowLength && s < sourceEnd; s++)
				{
					byte packed = data[s];
					byte bit = 0;
					for (int shift = 7; shift >= 0; shift--)
					{
						bit = (byte)((packed >> shift) & 1);
						if (t < rowLength && s < sourceEnd && targetOffset + t < target.Length)
						{
							target[targetOffset + t] = bit;
						}
						t += samplesPerPixel;
					}
				}
			}
		}

		internal static void CopyDecodedBytesWhole(TiffHeader header, ImGearDIB dib, byte[] data, int row, IGByteOrder byteOrder, int channelOffset)
		{
			// Planar copy of a whole buffer from offset 0.
			CopyDecodedBytesWithOffset(header, dib, data, 0, data.Length, row, byteOrder, channelOffset);
		}

		internal static void InvertAndReverseFillOrder(TiffHeader header, byte[] data, int offset, int length)
		{
			// invert samples stored with white as zero
			if (header.PhotoInterp == ImGearPhotoInterpretations.WHITEZERO)
			{
				for (int i = 0; i < length; i++)
				{
					data[offset + i] = (byte)(data[offset + i] ^ 255);
				}
			}

			if (header.FillOrder == TiffFillOrder.FillOrder2 && !header.IsOldWang)
			{
				// reverse the bit order of every byte
				for (int i = 0; i < length; i++)
				{
					data[offset + i] = App.Metadata.ByteTranslation.a[(int)data[offset + i]];
				}
			}
		}

		internal static void ReverseFillOrder(TiffHeader header, ImGearDIB dib, byte[] data, int row, IGByteOrder byteOrder)
		{
			// Prepares a row for writing in place: the whole buffer is inverted when the header
			// asks for it, and fill order 2 remaps bytes through the same table
			// InvertAndReverseFillOrder uses when reading.
			if (header.InvertPixelsOnWrite)
			{
				int length = data.GetLength(0);
				for (int i = 0; i < length; i++)
				{
					data[i] = (byte)(data[i] ^ 255);
				}
			}

			if (header.FillOrder == TiffFillOrder.FillOrder2)
			{
				for (int i = 0; i < dib.Width; i++)
				{
					data[i] = App.Metadata.ByteTranslation.a[(int)data[i]];
				}
			}
		}

		public override ImGearRasterPage CreatePage(Codecs.FormatInfoBase formatHeader)
		{
			// Creates the empty page the decoder writes into, choosing the colour space from
			// samples per pixel and photometric interpretation, then attaching metadata,
			// resolution, orientation, ICC profile and extra-channel descriptions. A tiled header
			// makes a page of one tile's size, which DecodeTile fills. Unsupported combinations,
			// such as non-JPEG YCbCr or a multi-sample image with an unlisted interpretation,
			// report errors.
			TiffHeader header = (TiffHeader)formatHeader;
			ImGearRasterPage page = null;

			ImGearColorSpace colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Extra);
			// InitFieldsFromMetadata sized ExtraSamplesInfo as samples per pixel minus colour
			// samples, so its length counts the extra channels.
			int extraSamples = header.ExtraSamplesInfo != null ? header.ExtraSamplesInfo.Length : 0;

			if (header.SamplesPerPixel == 1 && header.BitsPerSample[0] == 1)
			{
				colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.I);
			}
			else if (header.SamplesPerPixel - extraSamples == 1)
			{
				// With one colour sample, WhiteIsZero above 8 bits, and BlackIsZero or CFA at any
				// depth, become Gy with flags for the extra samples; the rest become I, with Extra
				// added when extra samples exist.
				if ((header.PhotoInterp == ImGearPhotoInterpretations.WHITEZERO || header.PhotoInterp == ImGearPhotoInterpretations.BLACKZERO) && header.BitsPerSample[0] > 8)
				{
					colorSpace = CreateColorSpace(ImGearColorSpaceIDs.Gy, header.ExtraSamplesInfo);
				}
				else if (header.PhotoInterp == ImGearPhotoInterpretations.BLACKZERO || header.PhotoInterp == ImGearPhotoInterpretations.CFA)
				{
					colorSpace = CreateColorSpace(ImGearColorSpaceIDs.Gy, header.ExtraSamplesInfo);
				}
				else if (extraSamples == 0)
				{
					colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.I);
				}
				else
				{
					colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.I | ImGearColorSpaceIDs.Extra);
				}
			}
			else
			{
				switch (header.PhotoInterp)
				{
					case ImGearPhotoInterpretations.CFA:
						// 16-bit CFA data is loaded as a single Gy channel: a two-entry depth list
						// is cut to one entry, and more than two samples are rejected. CFA at
						// other depths keeps the initial Extra colour space.
						if (header.BitsPerSample[0] == 16)
						{
							colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Gy);
							if (header.BitsPerSample.Length == 2)
							{
								header.BitsPerSample = (int[])ArrayResizer.Resize((Array)header.BitsPerSample, 1);
							}
							if (header.SamplesPerPixel > 2)
							{
								ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Wrong PhotoInterpretation for multi-channel image.", (int)header.PhotoInterp);
							}
						}
						break;
					case ImGearPhotoInterpretations.RGB:
					case ImGearPhotoInterpretations.YCBCR:
					case ImGearPhotoInterpretations.LINEAR_RAW:
						colorSpace = CreateColorSpace(ImGearColorSpaceIDs.RGB, header.ExtraSamplesInfo);
						break;
					case ImGearPhotoInterpretations.CMYK:
						if (extraSamples == 0)
						{
							colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.CMYK);
						}
						else
						{
							colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.CMYK | ImGearColorSpaceIDs.Extra);
						}
						break;
					case ImGearPhotoInterpretations.CIELAB:
						if (extraSamples == 0)
						{
							colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.LAB);
						}
						else
						{
							colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.LAB | ImGearColorSpaceIDs.Extra);
						}
						break;
					default:
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Wrong PhotoInterpretation for multi-channel image.", (int)header.PhotoInterp);
						break;
				}
			}

			if (header.PhotoInterp == ImGearPhotoInterpretations.YCBCR && header.Compression != ImGearTIFFCompression.JPEG && header.Compression != ImGearTIFFCompression.JPEG_2)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "Non-JPEG YCbCr TIFF images are not supported yet.");
			}

			// 16-bit CFA with JPEG_2 compression gets a full-size page even when tiled: Tiled is
			// cleared only while the page is created and set again afterwards, so later code still
			// sees a tiled header.
			bool untiledJpeg = header.PhotoInterp == ImGearPhotoInterpretations.CFA && header.BitsPerSample[0] == 16 && header.Compression == ImGearTIFFCompression.JPEG_2;
			if (untiledJpeg)
			{
				header.Tiled = false;
			}
			if (header.Tiled)
			{
				page = new ImGearRasterPage(header.TileWidth, header.TileHeight, colorSpace, header.BitsPerSample, false);
			}
			else
			{
				page = new ImGearRasterPage(header.Width, header.Height, colorSpace, header.BitsPerSample, false);
			}

			if (untiledJpeg)
			{
				header.Tiled = true;
			}

			((ImGearPage)page).Metadata.Child = (ImGearMetadataNode)header.Metadata;

			((ImGearPage)page).DIB.ImageResolution = header.Resolution;
			((ImGearPage)page).Orientation = new ImGearOrientation(header.Orientation);

			ImGearMetadataLeaf profileLeaf = (header.Metadata.Children.LookUp(ImGearTIFTagIDs.ICC_PROFILE) as ImGearMetadataLeaf);
			if (profileLeaf != null)
			{
				// A profile that cannot be built, including tag data that is not a byte array,
				// only raises a warning, so loading goes on without it.
				try
				{
					page.ColorProfile = new ImGearColorProfile((byte[])profileLeaf.Data);
				}
				catch (Exception ex)
				{
					ImGearWarning.Warning(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, ex.Message);
				}
			}

			ImGearExtraChannelInfo[] extraChannels = null;
			if (header.PhotoshopExtraChannelsInfo != null)
			{
				// When the first extra sample is marked 1, ParseExtraChannels drops the first
				// 14-byte record and builds descriptions from the rest.
				ExtraChannelFirstChannelInfo firstChannel = (header.ExtraSamplesInfo != null && header.ExtraSamplesInfo.Length > 0 && header.ExtraSamplesInfo[0] == 1) ? ExtraChannelFirstChannelInfo.Alpha : ExtraChannelFirstChannelInfo.Traditional;
				extraChannels = ParseExtraChannels(header.PhotoshopExtraChannelsInfo, header.PhotoshopExtraChannelsNames, firstChannel);
			}
			else
			{
				// Without stored descriptions, each extra sample not already covered by an alpha
				// flag in the colour space gets a default description.
				int channelCount = extraSamples;
				if (colorSpace.ContainsAlpha)
				{
					channelCount--;
				}
				if (channelCount > 0)
				{
					extraChannels = CreateAlphaChannels(channelCount);
				}
			}
			if (((ImGearPage)page).DIB is ArrayDIB)
			{
				((ImGearPage)page).DIB.ExtraChannelInfo = extraChannels;
			}

			return page;
		}

		/// <summary>
		/// Creates a colorspace appropriate for the given base colorspace and extra samples info
		/// </summary>
		public static ImGearColorSpace CreateColorSpace(ImGearColorSpaceIDs baseSpace, short[] extraSamplesInfo)
		{
			ImGearColorSpaceIDs result = baseSpace;

			// The first extra sample chooses one flag: 1 adds Palette, 2 adds Alpha, anything else
			// Extra. Any further extra samples add Extra as well. Example: RGB with {2, 0} gives
			// RGB | Alpha | Extra, and RGB with {0} gives RGB | Extra.
			if (extraSamplesInfo != null && extraSamplesInfo.Length > 0)
			{
				if (extraSamplesInfo[0] == 1)
				{
					result |= ImGearColorSpaceIDs.Palette;
				}
				else if (extraSamplesInfo[0] == 2)
				{
					result |= ImGearColorSpaceIDs.Alpha;
				}
				else
				{
					result |= ImGearColorSpaceIDs.Extra;
				}

				// There is no way to discriminate between extra and alpha+extra by sample info.
				if (extraSamplesInfo.Length > 1)
				{
					result |= ImGearColorSpaceIDs.Extra;
				}
			}

			return new ImGearColorSpace(result);
		}

		internal static void ConvertHsvPixel(ImGearPixel pixel)
		{
			// Converts a 16-bit HSB colour from a channel description into 16-bit RGB, in place.
			// Each component is first rescaled through the PixelMath tables and cut to a byte, hue
			// is mapped onto 0 to 360 degrees, and the usual sector formula picks two of the
			// intermediate values p, q and t per sector. Example: hue 0, saturation 255, value 255
			// gives sector 0 with p = 0 and t = 0, so red is 255 and green and blue are 0 before
			// scaling back to 16 bits.
			int[] values = new int[3];
			for (int i = 0; i < 3; i++)
			{
				values[i] = (byte)(((ushort)pixel[i] * PixelMath.a[8] + PixelMath.b[16]) / PixelMath.a[16]);
			}
			double hue = values[0];
			double saturation = values[1];
			double value = values[2];
			double red = 0d;
			double green = 0d;
			double blue = 0d;
			hue = hue * 360d / 255d;
			saturation /= 255d;
			value /= 255d;

			// Zero value means black and zero saturation means gray, where hue has no effect.
			if (value == 0d)
			{
				red = green = blue = 0d;
			}
			else if (saturation == 0d)
			{
				red = green = blue = value;
			}
			else
			{
				double sector = hue / 60d;
				int sectorIndex = (int)sector;
				double fraction = sector - sectorIndex;
				double p = value * (1d - saturation);
				double q = value * (1d - saturation * fraction);
				double t = value * (1d - saturation * (1d - fraction));
				// A hue byte of 255 maps to 360 degrees and sector 6, which is handled like sector
				// 0.
				switch (sectorIndex)
				{
					case 0:
					case 6:
						red = value;
						green = t;
						blue = p;
						break;
					case 1:
						red = q;
						green = value;
						blue = p;
						break;
					case 2:
						red = p;
						green = value;
						blue = t;
						break;
					case 3:
						red = p;
						green = q;
						blue = value;
						break;
					case 4:
						red = t;
						green = p;
						blue = value;
						break;
					case 5:
					case -1:
						red = value;
						green = p;
						blue = q;
						break;
				}
			}

			red *= 255d;
			green *= 255d;
			blue *= 255d;
			values[0] = (int)red;
			values[1] = (int)green;
			values[2] = (int)blue;
			for (int i = 0; i < 3; i++)
			{
				pixel[i] = (int)(short)((uint)(values[i] * (int)PixelMath.a[16] + (int)PixelMath.b[8]) / PixelMath.a[8]);
			}
		}

		public static ImGearMetadataLeaf LookUpTagLeaf(ImGearMetadataTree metadata, ImGearTIFTagIDs tag)
		{
			// Finds a top-level tag and casts it to a leaf. A missing tag gives null; a tag that
			// has been expanded into a subtree is not a leaf, and the cast throws.
			return (ImGearMetadataLeaf)(metadata.Children.LookUp((int)tag));
		}

		public static ImGearExtraChannelInfo[] CreateAlphaChannels(int count)
		{
			// Default descriptions for extra channels that came without any: each is a
			// non-associated mask shown in full red (65535, 0, 0 on 16 bits) at opacity 50, named
			// Alpha 1, Alpha 2 and so on.
			ImGearExtraChannelInfo[] channels = new ImGearExtraChannelInfo[count];

			for (int i = 0; i < count; i++)
			{
				ImGearPixel color = new ImGearPixel(3, 16);
				color[0] = 65535;
				color[1] = 0;
				color[2] = 0;

				channels[i] = new ImGearMaskColorChannelInfo(ImGearMaskChannelModes.NOASSOC, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), color);

				((ImGearMaskColorChannelInfo)channels[i]).Opacity = 50;
				channels[i].Name = "Alpha " + (i + 1).ToString();
			}

			return channels;
		}

		public static ImGearExtraChannelInfo[] ParseExtraChannels(byte[] channelsInfo, string[] names, ExtraChannelFirstChannelInfo firstChannel)
		{
			// Turns the raw channel-description block into one description per extra channel. Each
			// record is 14 bytes: bytes 0 and 1 hold a big-endian colour-space id, bytes 2 to 9 up
			// to four big-endian 16-bit components or spot data, bytes 10 and 11 the opacity and
			// byte 12 the display kind. A trailing partial record is ignored; for example 42 bytes
			// give 3 records. When firstChannel is Alpha the first record is dropped and output
			// indexes shift down by one, so 3 records give 2 entries.
			int count = channelsInfo.GetLength(0) / 14; // each channel info takes 14 bytes
			bool skipAlpha = firstChannel == ExtraChannelFirstChannelInfo.Alpha;

			ImGearExtraChannelInfo[] channels = new ImGearExtraChannelInfo[skipAlpha ? Math.Max(count - 1, 0) : count];

			for (int i = skipAlpha ? 1 : 0; i < count; i++)
			{
				int index = skipAlpha ? i - 1 : i;

				// An Unknown first channel gets a plain description carrying only its name.
				if (firstChannel == ExtraChannelFirstChannelInfo.Unknown && i == 0)
				{
					channels[index] = new ImGearExtraChannelInfo();

					if (names != null && names.Length > i)
					{
						channels[index].Name = names[i];
					}

					continue;
				}

				// byte 12 of the channel description controls how the channel is shown
				//  00: mask is drawn with gray-shaded color tool
				//  01: mask is drawn with the channel color
				//  02: plain color channel
				byte kind = channelsInfo[i * 14 + 12];

				short colorSpaceId = (short)((channelsInfo[i * 14] << 8) | channelsInfo[i * 14 + 1]);

				short opacity = (short)((channelsInfo[i * 14 + 10] << 8) | channelsInfo[i * 14 + 11]);

				// Ids 0, 1, 2, 7 and 8 are colour channels handled here; every other id is treated
				// as a spot-colour vendor below.
				if (colorSpaceId == 0 || colorSpaceId == 1 || colorSpaceId == 2 || colorSpaceId == 7 || colorSpaceId == 8)
				{
					int components = 3;
					ImGearColorSpaceIDs spaceId = ImGearColorSpaceIDs.Extra;

					switch (colorSpaceId)
					{
						case 0:
							spaceId = ImGearColorSpaceIDs.RGB;
							break;
						case 1:
							spaceId = ImGearColorSpaceIDs.RGB; // HSB, converted below
							break;
						case 2:
							spaceId = ImGearColorSpaceIDs.CMYK;
							components = 4;
							break;
						case 7:
							spaceId = ImGearColorSpaceIDs.LAB;
							break;
						case 8:
							spaceId = ImGearColorSpaceIDs.Gy;
							components = 1;
							break;
					}

					ImGearPixel color = new ImGearPixel(components, 16);
					for (int c = 0; c < components; c++)
					{
						// Component c comes from bytes 2 + 2c and 3 + 2c of the record; CMYK reads
						// four components, Gy one and the others three.
						color[c] = (channelsInfo[i * 14 + 2 + c * 2] << 8) | channelsInfo[i * 14 + 3 + c * 2];
					}

					// convert Lab values from [0 10000] and [-128 127] into [0 65535] and [32767 65535]
					if (spaceId == ImGearColorSpaceIDs.LAB)
					{
						// Example: L 5000 becomes 5000 * 65535 / 10000 = 32767, and a stored a of
						// 100 becomes 255 + 32767 = 33022.
						color[0] = color[0] * 65535 / 10000;
						color[1] = color[1] * 255 / 100 + 32767;
						color[2] = color[2] * 255 / 100 + 32767;
					}

					// Id 1 was given RGB above; its HSB components are converted here, after
					// reading.
					if (colorSpaceId == 1)
					{
						ConvertHsvPixel(color);
					}

					ImGearColorSpace colorSpace = new ImGearColorSpace(spaceId);

					// Kind 0 makes a non-associated mask, 1 an associated mask and 2 a plain
					// colour channel; any other kind gets a description without colour.
					if (kind == 0 || kind == 1)
					{
						ImGearMaskChannelModes mode = ImGearMaskChannelModes.NOASSOC;

						if (kind == 1)
						{
							mode = ImGearMaskChannelModes.ASSOCIATED;
						}

						channels[index] = new ImGearMaskColorChannelInfo(mode, colorSpace, color);
						((ImGearMaskColorChannelInfo)channels[index]).Opacity = opacity;
					}
					else if (kind == 2)
					{
						channels[index] = new ImGearColorChannelInfo(colorSpace, color);
						((ImGearColorChannelInfo)channels[index]).Opacity = opacity;
					}
					else
					{
						channels[index] = new ImGearExtraChannelInfo();
					}
				}
				else
				{
					// spot color channels: two bytes of leading data and four bytes of color code
					long colorCode = 0;
					uint code = 0;
					uint leading = 0;

					for (byte b = 0; b < 2; b++)
					{
						leading |= (uint)channelsInfo[i * 14 + 2 + b] << (8 * (1 - b));
					}
					for (byte b = 0; b < 4; b++)
					{
						code |= (uint)channelsInfo[i * 14 + 4 + b] << (8 * (3 - b));
					}
					// The two leading bytes go above the four code bytes, forming a 48-bit code:
					// leading 00 01 and code 00 00 00 2A give 0x00010000002A.
					colorCode = (long)leading << 32 | code;

					ImGearSpotColorVendorID vendor = (ImGearSpotColorVendorID)colorSpaceId;

					ImGearColorBook book = ImGearColorBooks.Get(vendor);

					ImGearColorBookColor bookColor = null;
					// When the vendor has no colour book, its synonyms are tried and the first one
					// that has a book is used. A colour missing from the book only raises a
					// warning; the channel is still created with the vendor and code.
					if (book == null)
					{
						// look up the synonyms of the vendor
						ImGearSpotColorVendorID[] synonyms = ImGearColorBooks.GetSynonyms(vendor);
						foreach (ImGearSpotColorVendorID synonym in synonyms)
						{
							book = ImGearColorBooks.Get(synonym);
							if (book != null)
							{
								bookColor = book.Get(colorCode);
								break;
							}
						}
					}
					else
					{
						bookColor = book.Get(colorCode);
					}

					if (bookColor == null)
					{
						ImGearWarning.Warning(ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Spot color of extra channel is unknown.");
					}

					if (kind == 0 || kind == 1)
					{
						ImGearMaskChannelModes mode = ImGearMaskChannelModes.NOASSOC;

						if (kind == 1)
						{
							mode = ImGearMaskChannelModes.ASSOCIATED;
						}

						channels[index] = new ImGearMaskSpotChannelInfo(mode, vendor, colorCode);
						((ImGearMaskSpotChannelInfo)channels[index]).Opacity = opacity;
					}
					else if (kind == 2)
					{
						channels[index] = new ImGearSpotChannelInfo(vendor, colorCode);
						((ImGearSpotChannelInfo)channels[index]).Opacity = opacity;
					}
					else
					{
						channels[index] = new ImGearExtraChannelInfo();
					}
				}

				// Names are looked up by record index i, not by output index.
				if (names != null && names.Length > i)
				{
					channels[index].Name = names[i];
				}
			}

			return channels;
		}

		public static ImGearResolution ReadResolution(ImGearMetadataTree metadata)
		{
			// Resolution with inches as the fallback unit.
			return ReadResolutionWithDefault(metadata, ImGearResolutionUnits.INCHES);
		}

		public static ImGearResolution ReadResolutionWithDefault(ImGearMetadataTree metadata, ImGearResolutionUnits defaultUnits)
		{
			// Reads RES_UNIT, X_RES and Y_RES into a resolution that starts at 0/1. The unit may
			// be stored as short, int or array; when it is absent, tiffUnits keeps the enum's
			// default value, and any value matching none of the three mapped units gives
			// defaultUnits. Each axis accepts a rational, an array whose first rational is used,
			// or an integer pair.
			ImGearResolution resolution = new ImGearResolution(ImGearResolutionUnits.NO_ABS);

			TiffResolutionUnits tiffUnits = default(TiffResolutionUnits);

			ImGearMetadataLeaf leaf = LookUpTagLeaf(metadata, ImGearTIFTagIDs.RES_UNIT);
			if (leaf != null)
			{
				if (leaf.Data is short)
				{
					tiffUnits = (TiffResolutionUnits)(ushort)(short)leaf.Data;
				}
				else if (leaf.Data is int)
				{
					tiffUnits = (TiffResolutionUnits)(ushort)(short)(int)leaf.Data;
				}
				else if (leaf.Data is Array)
				{
					int[] units = ToIntArray(leaf.Data);
					tiffUnits = (TiffResolutionUnits)(ushort)(short)units[0];
				}
			}

			resolution.Units =
				(tiffUnits == TiffResolutionUnits.NO_CENT) ? ImGearResolutionUnits.CENTIMETERS :
				(tiffUnits == TiffResolutionUnits.INCH) ? ImGearResolutionUnits.INCHES :
				(tiffUnits == TiffResolutionUnits.NO_ABS) ? ImGearResolutionUnits.NO_ABS :
				defaultUnits;

			resolution.XNumerator = resolution.YNumerator = 0;
			resolution.XDenominator = resolution.YDenominator = 1;

			leaf = LookUpTagLeaf(metadata, ImGearTIFTagIDs.X_RES);
			if (leaf != null)
			{
				if (leaf.Data is ImGearRationalInt)
				{
					ImGearRationalInt value = (ImGearRationalInt)leaf.Data;
					resolution.XNumerator = value.Numerator;
					resolution.XDenominator = value.Denominator;
				}
				else if (leaf.Data is Array)
				{
					Array values = (Array)leaf.Data;
					if (values.GetValue(0) is ImGearRationalInt)
					{
						ImGearRationalInt value = (ImGearRationalInt)values.GetValue(0);
						resolution.XNumerator = value.Numerator;
						resolution.XDenominator = value.Denominator;
					}
					else
					{
						// An integer array is read as numerator then denominator: {300, 1} gives
						// 300/1. Both elements must be boxed ints for these casts.
						resolution.XNumerator = (int)values.GetValue(0);
						resolution.XDenominator = (int)values.GetValue(1);
					}
				}
			}

			leaf = LookUpTagLeaf(metadata, ImGearTIFTagIDs.Y_RES);
			if (leaf != null)
			{
				if (leaf.Data is ImGearRationalInt)
				{
					ImGearRationalInt value = (ImGearRationalInt)leaf.Data;
					resolution.YNumerator = value.Numerator;
					resolution.YDenominator = value.Denominator;
				}
				else if (leaf.Data is Array)
				{
					Array values = (Array)leaf.Data;
					if (values.GetValue(0) is ImGearRationalInt)
					{
						ImGearRationalInt value = (ImGearRationalInt)values.GetValue(0);
						resolution.YNumerator = value.Numerator;
						resolution.YDenominator = value.Denominator;
					}
					else
					{
						resolution.YNumerator = (int)values.GetValue(0);
						resolution.YDenominator = (int)values.GetValue(1);
					}
				}
			}

			// substitute safe values for zero denominators
			if (resolution.YDenominator == 0 || resolution.XDenominator == 0)
			{
				// A zero denominator on either axis resets both axes to 0/1 with no absolute unit,
				// not just the broken one.
				resolution.XNumerator = resolution.YNumerator = 0;
				resolution.XDenominator = resolution.YDenominator = 1;
				resolution.Units = ImGearResolutionUnits.NO_ABS;
			}

			return resolution;
		}

		/// <summary>
		/// Writes a page into a TIFF stream.
		/// </summary>
		/// <param name="page"> - the page to write out</param>
		/// <param name="stream"> - the output stream to write to</param>
		/// <param name="pageNum"> - the number of the page in this set of pages</param>
		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			// Writes one page and links it into the file's directory chain. Unless saveMode is
			// OVERWRITE, a stream that already holds a TIFF is counted and appended to; otherwise
			// a new 8-byte file header is written. After the image and its directory, LinkIfd
			// patches the chain, page numbers are rewritten when enabled, and a single-page file
			// with EXIF output gets a thumbnail as a further directory.
			TiffOptions options = (TiffOptions)frmtOptions;

			int pageCount = 0;
			int newPageCount = 0;

			if (compression == ImGearCompressions.NONE)
			{
				compression = ImGearCompressions.NONE;
			}

			IGDetectData detectData = new IGDetectData();
			// With OVERWRITE, CanBeDetected is not called, pageCount stays 0 and a fresh header is
			// written at the current position; LinkIfd later patches byte 4 counted from the
			// stream start, so the stream should be at its start here.
			if (saveMode != ImGearSavingModes.OVERWRITE && CanBeDetected(stream, ref detectData))
			{
				// GetPageCount seeks to the start, so the stream is moved to the end afterwards
				// for the new data.
				pageCount = GetPageCount(stream, frmtOptions);
				stream.Seek(0, IGSeekOrigin.END);
			}
			else
			{
				IGByteOrder byteOrder = options.BigEndian ? IGByteOrder.BIG_ENDIAN : IGByteOrder.LITTLE_ENDIAN;
				TiffFileReader fileHeader = new TiffFileReader(byteOrder);
				fileHeader.Write(stream);
			}

			// APPEND ignores the requested position and puts the page after the existing ones.
			if (saveMode == ImGearSavingModes.APPEND)
			{
				pageNum = pageCount;
			}

			if (saveMode == ImGearSavingModes.INSERT)
			{
				newPageCount = pageCount;
			}
			else
			{
				newPageCount = pageCount + 1;
			}

			// The returned offset is the new directory's position, which LinkIfd stores into the
			// preceding pointer.
			int ifdOffset = WritePageImage(page, stream, pageNum, newPageCount, compression, frmtOptions, 0, true, saveOptions);

			LinkIfd(stream, pageNum, pageCount, ifdOffset, saveMode);

			// Page numbers are rewritten after linking, since UpdatePageNumbers walks the chain
			// from the header's first-directory pointer.
			if (options.IncludePageNumber)
			{
				UpdatePageNumbers(stream, pageNum, pageCount, saveMode);
			}

			// The thumbnail is added only when the file holds just this page. It is written
			// uncompressed at the end without auxiliary tags, and the counters are raised so
			// LinkIfd walks past the page just written and attaches the thumbnail after it.
			if (ShouldSaveExif(options, ((ImGearPage)page).Metadata) && newPageCount == 1)
			{
				ImGearRasterPage thumbnail = null;
				if (saveOptions != null)
				{
					thumbnail = Codecs.RasterFormatBase.MakeThumbnail((ImGearPage)page, saveOptions.Thumbnail);
				}
				if (thumbnail != null)
				{
					stream.Seek(0, IGSeekOrigin.END);
					pageNum++;
					pageCount++;
					newPageCount++;

					ifdOffset = WritePageImage(thumbnail, stream, pageNum, newPageCount, ImGearCompressions.NONE, options, 0, false, ImGearSaveOptions.Default);
					LinkIfd(stream, pageNum, pageCount, ifdOffset, ImGearSavingModes.APPEND);
				}
			}
		}

		public int WritePageImage(ImGearRasterPage page, EndianStream stream, int pageNum, int pageCount, ImGearCompressions compression, Codecs.FormatOptions frmtOptions, int tiffStartOffset, bool addAuxiliaryMetadata, ImGearSaveOptions saveOptions)
		{
			// Writes the pixel data and directory for one page and returns the directory's stream
			// position. Conversion parameters come from the JPEG filter for JPEG and from the base
			// class otherwise; null means the image cannot be saved with this compression. Tags
			// are gathered as auxiliary, user, image resources, then header fields and colour
			// attributes. Since SetTag replaces an existing tag, header fields win over copied
			// user tags, and user tags win over the auxiliary ones.
			TiffOptions options = (TiffOptions)frmtOptions;

			int ifdOffset;
			Codecs.ConversionResult convInfo;

			if (compression == ImGearCompressions.JPEG)
			{
				JpegFormat2 jpegFormat = (JpegFormat2)ImGearFileFormats.Filters.Get(ImGearFormats.JPG);
				JpegFormat2.JpegOptions jpegOptions = (JpegFormat2.JpegOptions)((Codecs.ImageFormatBase)jpegFormat).GetOptions();
				JpegFormat.aa jpegSaveOptions = new JpegFormat.aa(jpegOptions);
				// A new save-options object is built from the JPEG filter's options, with
				// Allow32bit cleared for TIFF output.
				jpegSaveOptions.Allow32bit = false;

				convInfo = JpegFormat.a((ImGearPage)page, jpegSaveOptions, true, saveOptions);
			}
			else
			{
				convInfo = base.GetSavingParams(page, frmtOptions, compression, saveOptions);
			}

			if (convInfo == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 20, (int)compression);
			}

			// convInfo is disposed when writing ends, whichever layout is used.
			using (convInfo)
			{
				TiffHeader header = new TiffHeader();
				header.options = options;
				header.InitFromPage(page, compression, options, convInfo);
				header.InitMetadata();

				bool saveExif = ShouldSaveExif(options, ((ImGearPage)page).Metadata);

				// Thumbnails pass false and get none of the auxiliary or user tags.
				if (addAuxiliaryMetadata)
				{
					header.AddAuxiliaryMetadata(page, pageNum, pageCount, options);
					header.AddUserMetadata(((ImGearPage)page).Metadata, options);
				}
				header.AddPhotoshopMetadata(((ImGearPage)page).Metadata != null ? (ImGearMetadataTree)((ImGearPage)page).Metadata.Child : null);

				// pushes the colorspace dependent items from the dib to the tags
				header.CopyFieldsToMetadata(convInfo);
				header.AddColorAttribsToMetadata(page, convInfo);

				ImGearMetadataTree exifIfd = null;
				ImGearMetadataTree interopIfd = null;
				ImGearMetadataTree gpsIfd = null;
				int exifSize = 0;

				if (saveExif)
				{
					ImGearMetadataTree userMetadata = ((ImGearPage)page).Metadata != null ? (ImGearMetadataTree)((ImGearPage)page).Metadata.Child : null;
					ImGearMetadataTree exifTree = null;
					// Existing EXIF is taken from the page's TIF tree, from the TIF child of an
					// EXIF tree, or from the TIF tree inside a JPEG APP1 segment, and cloned so
					// the page's metadata is not changed. Without one, a new EXIF root is created.
					if (((ImGearPage)page).Metadata != null && ((ImGearPage)page).Metadata.Child != null && options.SaveExistingExif)
					{
						ImGearMetadataTree source = null;
						if (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.TIF)
						{
							source = userMetadata;
						}
						else if (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.EXIF)
						{
							source = (userMetadata.Children.LookUp((ImGearTIFTagIDs)(int)ImGearMetadataFormats.TIF) as ImGearMetadataTree);
						}
						else if (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.JPG)
						{
							source = (userMetadata.Children.LookUp(new Enum[] { ImGearJPEGTagIDs.APP1, (ImGearTIFTagIDs)(int)ImGearMetadataFormats.TIF }) as ImGearMetadataTree);
						}
						if (source != null)
						{
							exifTree = (ImGearMetadataTree)((ImGearMetadataNode)source).Clone();
						}
					}
					if (exifTree == null)
					{
						exifTree = ExifMetadataHandler.CreateExifRoot();
					}

					// The EXIF sub-directory is created when missing, then split into separate
					// EXIF, interoperability and GPS trees for writing.
					ImGearMetadataTree exifHeader = (exifTree.Children.LookUp(ImGearEXIFTagIDs.EXIF_IFD) as ImGearMetadataTree);
					if (exifHeader == null)
					{
						exifHeader = ExifMetadataHandler.CreateExifHeader();
						exifTree.Children.Add(exifHeader);
					}
					ExifMetadataHandler.a(exifHeader, ((ImGearPage)page).DIB, compression, convInfo);

					ExifMetadataHandler.ExtractSubTrees(exifTree, ref exifSize, ref exifIfd, ref interopIfd, ref gpsIfd);
				}

				if (((ImGearPage)page).Metadata != null)
				{
					ImGearMetadataTree xmpTree = XmpCodec.FindXmpTree(((ImGearPage)page).Metadata);
					if (xmpTree != null)
					{
						ImGearMetadataTree xmpCopy = ((ImGearMetadataNode)xmpTree).Clone() as ImGearMetadataTree;
						XmpCodec.SetFormatMimeType(xmpCopy, ImGearFormats.TIF);
						XmpCodec.CopyTiffProperties(xmpCopy, header.Metadata);
						if (exifIfd != null)
						{
							XmpCodec.CopyExifProperties(xmpCopy, exifIfd);
						}
						byte[] xmpData = XmpCodec.SerializeXmp(xmpCopy);
						// Any earlier tag 700 is removed first so the serialized XMP replaces it;
						// when serialization gives null the tag is left out.
						header.Metadata.Children.Remove(700);
						if (xmpData != null)
						{
							ImGearMetadataLeaf xmpLeaf = new ImGearMetadataLeaf(ImGearMetadataFormats.XMP, 700, xmpData, ImGearNativeDataTypes.UINT8, false);
							header.Metadata.Children.AddOrdered(xmpLeaf);
						}
					}
				}
				// SetTag appends, so the children are sorted by tag before writing, since TIFF
				// directories list entries in ascending tag order.
				header.Metadata.Children.Sort();

				// Directory first: its size is computed up front and that much space is skipped,
				// so whatever is written next begins after it. Afterwards the end position is
				// kept, strip offsets are made relative, the directories are written into the
				// reserved space, and the stream returns to the kept end.
				if (!options.ImageBeforeIFD)
				{
					long ifdPosition = stream.Position;
					// Rounds up to an even position: the subtracted expression is 0 for even and 1
					// for odd positions, so 1001 becomes 1002.
					ifdPosition += ifdPosition - ((ifdPosition >> 1) << 1);
					stream.Seek(ifdPosition, IGSeekOrigin.BEGIN);
					ifdOffset = (int)ifdPosition;
					int ifdSize = ExifMetadataHandler.ComputeLayoutSize(header.Metadata, exifIfd, interopIfd, gpsIfd, (int)ifdPosition);
					stream.Seek(ifdSize, IGSeekOrigin.CURRENT);
					this.a(page, stream, header, convInfo);
					long endPosition = stream.Position;
					// Runs before WriteIfds, since it copies the header's StripOffsets and
					// StripBytes into the offset and byte-count tags that WriteIfds writes.
					header.UpdatePixelInfoInMetadata(tiffStartOffset);
					stream.Seek(ifdPosition, IGSeekOrigin.BEGIN);
					WriteIfds(stream, header.Metadata, exifIfd, interopIfd, gpsIfd, tiffStartOffset);
					stream.Seek(endPosition, IGSeekOrigin.BEGIN);
				}
				else
				{
					// Image first: the directory goes at the next even position after the data.
					this.a(page, stream, header, convInfo);
					uint ifdPosition = (uint)stream.Position;
					ifdPosition += ifdPosition - ((ifdPosition >> 1) << 1);
					stream.Seek(ifdPosition, IGSeekOrigin.BEGIN);
					ExifMetadataHandler.ComputeLayoutSize(header.Metadata, exifIfd, interopIfd, gpsIfd, (int)ifdPosition);
					header.UpdatePixelInfoInMetadata(tiffStartOffset);
					ifdOffset = (int)ifdPosition;
					WriteIfds(stream, header.Metadata, exifIfd, interopIfd, gpsIfd, tiffStartOffset);
				}
			}
			return ifdOffset;
		}

		bool ShouldSaveExif(TiffOptions options, ImGearMetadataHead metadata)
		{
			// EXIF goes out when options force it, or when existing EXIF is to be kept and the
			// page has EXIF tags.
			return options.SaveExif || (options.SaveExistingExif && ExifMetadataHandler.HasExifTags(metadata));
		}

		void WriteIfds(EndianStream stream, ImGearMetadataTree mainIfd, ImGearMetadataTree exifIfd, ImGearMetadataTree interopIfd, ImGearMetadataTree gpsIfd, int tiffStartOffset)
		{
			// Writes the main directory and then the sub-directories back to back, each with a
			// next pointer of 0. The interoperability directory is written only together with an
			// EXIF directory.
			if (mainIfd != null)
			{
				TiffIfd.WriteData(mainIfd, stream, tiffStartOffset, 0);
				if (exifIfd != null)
				{
					TiffIfd.WriteData(exifIfd, stream, tiffStartOffset, 0);
					if (interopIfd != null)
					{
						TiffIfd.WriteData(interopIfd, stream, tiffStartOffset, 0);
					}
				}
				if (gpsIfd != null)
				{
					TiffIfd.WriteData(gpsIfd, stream, tiffStartOffset, 0);
				}
			}
		}

		void LinkIfd(EndianStream stream, int pageNum, int pageCount, int ifdOffset, ImGearSavingModes saveMode)
		{
			// Splices the directory at ifdOffset into the chain at position pageNum. The
			// first-directory pointer sits at byte 4 of the file header. Walking pageNum
			// directories with SkipIFD leaves the stream just past the pointer that leads to the
			// page at pageNum; that pointer is overwritten, and the new directory's own pointer
			// receives the old target. Example, appending to a 2-page file: two skips end after
			// page 1's pointer, which held 0; it gets ifdOffset, and the new directory's pointer
			// gets 0.
			bool firstPage = pageNum == 0;
			stream.Seek(4, IGSeekOrigin.BEGIN);
			int nextIfd = stream.ReadInt32();

			if (saveMode == ImGearSavingModes.INSERT)
			{
				pageNum--;
			}

			// The walk stops after pageCount directories, so a pageNum beyond the file links after
			// the last page.
			for (int i = 0; i < pageNum && i < pageCount; i++)
			{
				stream.Seek(nextIfd, IGSeekOrigin.BEGIN);
				nextIfd = TiffIfd.SkipIFD(stream);
			}

			if (saveMode == ImGearSavingModes.INSERT)
			{
				long position = stream.Position;
				int followingIfd = 0;
				stream.Seek(nextIfd, IGSeekOrigin.BEGIN);
				followingIfd = TiffIfd.SkipIFD(stream);

				if (!firstPage && followingIfd > 0)
				{
					stream.Seek(followingIfd, IGSeekOrigin.BEGIN);
					followingIfd = TiffIfd.SkipIFD(stream);
				}

				if (firstPage)
				{
					stream.Seek(position, IGSeekOrigin.BEGIN);
				}
				else
				{
					stream.Seek(nextIfd, IGSeekOrigin.BEGIN);
					TiffIfd.SkipIFD(stream);
				}
				nextIfd = followingIfd;
			}

			// Steps back over the 4-byte pointer just read, either the header's at byte 4 or the
			// last one SkipIFD read.
			stream.Seek(-4, IGSeekOrigin.CURRENT);
			stream.WriteInt32(ifdOffset);

			if (saveMode == ImGearSavingModes.OVERWRITE && nextIfd != 0)
			{
				stream.Seek(nextIfd, IGSeekOrigin.BEGIN);
				nextIfd = TiffIfd.SkipIFD(stream);
			}

			// SkipIFD leaves the stream after the new directory's next pointer, so stepping back 4
			// bytes lands on it.
			stream.Seek(ifdOffset, IGSeekOrigin.BEGIN);
			TiffIfd.SkipIFD(stream);
			stream.Seek(-4, IGSeekOrigin.CURRENT);
			stream.WriteInt32(nextIfd);
		}

		/// <summary>
		/// Sets SUBFILETYPE and PAGENUMBER values
		/// </summary>
		/// <param name="stream"> - the stream containing the image data for the file to write</param>
		/// <param name="pageNum"> - the number of the page in this set of pages</param>
		/// <param name="pageCount">  - the number of pages in this set of pages</param>
		/// <param name="saveMode"> - getting called from "insert" or regular "save"</param>
		void UpdatePageNumbers(EndianStream stream, int pageNum, int pageCount, ImGearSavingModes saveMode)
		{
			// Walks the chain from the first directory and, in each of totalPages directories,
			// rewrites NEW_SUBFILE_TYPE as 2 and PAGE_NUMBER as (index, total). OverwriteTag only
			// changes entries whose type and count match, LONG with one value and SHORT with two,
			// which is how AddAuxiliaryMetadata stores these tags: UINT32 maps to LONG and a
			// UINT16 pair to SHORT with count 2. Directories lacking the tags are left as they
			// are.
			int totalPages;
			if (saveMode == ImGearSavingModes.INSERT)
			{
				totalPages = pageCount;
			}
			else
			{
				totalPages = pageCount + 1;
			}

			ushort[] pageNumber = new ushort[2];
			pageNumber[0] = 0;
			pageNumber[1] = (ushort)totalPages;

			stream.Seek(4, IGSeekOrigin.BEGIN);
			int ifdOffset = stream.ReadInt32();

			// WritePage calls this before adding an EXIF thumbnail, so the walk covers only the
			// pages counted here.
			for (int i = 0; i < totalPages; i++)
			{
				stream.Seek(ifdOffset, IGSeekOrigin.BEGIN);
				TiffIfd.OverwriteTag(stream, ImGearTIFTagIDs.NEW_SUBFILE_TYPE, TiffDataTypes.LONG, 1, 2u);
				// The first OverwriteTag call moves the stream, so the directory start is sought
				// again; the second call's return value is the next directory's offset.
				stream.Seek(ifdOffset, IGSeekOrigin.BEGIN);

				pageNumber[0] = (ushort)i;
				ifdOffset = TiffIfd.OverwriteTag(stream, ImGearTIFTagIDs.PAGE_NUMBER, TiffDataTypes.SHORT, 2, pageNumber);
			}
		}

		TileCodec CreateTileCodec(StripCodecType type, ImGearDIB dib, TiffHeader header, EndianStream stream, Codecs.ConversionResult convInfo, Codecs.RowEncoder writer)
		{
			// Writer counterpart of CreateStripCodec: the first registered writer factory of the
			// requested type builds the encoder.
			foreach (object item in ig)
			{
				TileCodecFactory factory = item as TileCodecFactory;
				if (factory != null && factory.Type == type)
				{
					return factory.Create(dib, header, stream, convInfo, writer);
				}
			}
			ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Can't find TIFF pixel codec: " + type.ToString() + ".");
			return null;
		}

		internal void RegisterTileCodec(TileCodecFactory factory)
		{
			ig.Add(factory);
		}

		public override Codecs.BasicFormatInfo DecodeThumbnailHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
		{
			// Returns the EXIF thumbnail of a file whose second image directory holds it. The
			// first directory must carry a node with tag 1100; with fewer than two image pages or
			// without that node, null is returned.
			ExifMetadataHandler.ThumbnailDecoder thumbnail = null;
			TiffFileReader reader = new TiffFileReader();
			stream.Seek(0, IGSeekOrigin.BEGIN);

			reader.Read(stream, true);
			if (reader.PageCount < 2)
			{
				return null;
			}

			TiffHeader header = new TiffHeader();
			stream.Seek(reader.GetPageOffset(0), IGSeekOrigin.BEGIN);
			header.Read(stream, (TiffOptions)frmtOptions, new ImGearLoadOptions());

			header.options = (TiffOptions)frmtOptions;
			ImGearMetadataNode exifNode = header.Metadata.Children.LookUp(1100);
			if (exifNode == null)
			{
				return null;
			}

			stream.Seek(reader.GetPageOffset(1), IGSeekOrigin.BEGIN);
			thumbnail = new ExifMetadataHandler.ThumbnailDecoder();
			thumbnail.Read(stream);
			return thumbnail;
		}

		public override ImGearRasterPage CreateThumbnailPage(Codecs.BasicFormatInfo UniHdr)
		{
			// Only thumbnail headers produced by DecodeThumbnailHeader give a page; any other
			// header gives null.
			if (UniHdr is ExifMetadataHandler.ThumbnailDecoder)
			{
				return ExifMetadataHandler.CreateThumbnail((ExifMetadataHandler.ThumbnailDecoder)UniHdr);
			}
			return null;
		}

		public override void DecodeThumbnailPixels(ImGearRasterPage page, EndianStream stream, Codecs.BasicFormatInfo UniHdr)
		{
			if (UniHdr is ExifMetadataHandler.ThumbnailDecoder)
			{
				ExifMetadataHandler.DecodeThumbnail(page, stream, (ExifMetadataHandler.ThumbnailDecoder)UniHdr);
			}
		}

		/// <summary>
		/// Converts the resolution into units that TIFF can store
		/// </summary>
		public static void NormalizeResolutionUnits(ref ImGearResolution resolution)
		{
			// Converts to a unit that ToTiffResolutionUnit maps: feet to inches, meters and
			// millimetres to centimetres. Units already storable, and any not listed, are left as
			// they are.
			switch (resolution.Units)
			{
				case ImGearResolutionUnits.FOOT:
					resolution.ConvertUnits(ImGearResolutionUnits.INCHES);
					break;
				case ImGearResolutionUnits.METERS:
				case ImGearResolutionUnits.MILLIMETER:
					resolution.ConvertUnits(ImGearResolutionUnits.CENTIMETERS);
					break;
				case ImGearResolutionUnits.NO_ABS:
				case ImGearResolutionUnits.INCHES:
				case ImGearResolutionUnits.CENTIMETERS:
					break;
			}
		}

		/// <summary>
		/// Method to convert an imagegear resolution unit into its related tiff unit
		/// </summary>
		public static ImGearTIFFResolutionUnit ToTiffResolutionUnit(ImGearResolutionUnits units)
		{
			// Every unit except centimetres and inches maps to no absolute unit, so a resolution
			// in feet or meters loses its unit unless NormalizeResolutionUnits ran first.
			switch (units)
			{
				case ImGearResolutionUnits.CENTIMETERS:
					return ImGearTIFFResolutionUnit.Centimeter;
				case ImGearResolutionUnits.INCHES:
					return ImGearTIFFResolutionUnit.Inch;
				default:
					return ImGearTIFFResolutionUnit.NoAbsoluteUnit;
			}
		}

		/// <summary>
		/// The order matters because ChangeDataType and FindTypeMapping both take the first match:
		/// UINT8 is written as BYTE, UNDEFINED is read as UINT8, and RAW_DATA is written as
		/// UNDEFINED. The size column decides in WriteData whether a value fits in the 4-byte
		/// entry.
		/// </summary>
		static TiffCodec()
		{
			// TIFF type, ImageGear type, size of one value in bytes
			id = new TypeMapping[]
			{
				new TypeMapping(TiffDataTypes.BYTE, ImGearNativeDataTypes.UINT8, 1),
				new TypeMapping(TiffDataTypes.ASCII, ImGearNativeDataTypes.STRING, 1),
				new TypeMapping(TiffDataTypes.SHORT, ImGearNativeDataTypes.UINT16, 2),
				new TypeMapping(TiffDataTypes.LONG, ImGearNativeDataTypes.UINT32, 4),
				new TypeMapping(TiffDataTypes.RATIONAL, ImGearNativeDataTypes.RATIONAL_UINT32, 8),
				new TypeMapping(TiffDataTypes.SBYTE, ImGearNativeDataTypes.INT8, 1),
				new TypeMapping(TiffDataTypes.UNDEFINED, ImGearNativeDataTypes.UINT8, 1),
				new TypeMapping(TiffDataTypes.SSHORT, ImGearNativeDataTypes.INT16, 2),
				new TypeMapping(TiffDataTypes.SLONG, ImGearNativeDataTypes.INT32, 4),
				new TypeMapping(TiffDataTypes.SRATIONAL, ImGearNativeDataTypes.RATIONAL_INT32, 8),
				new TypeMapping(TiffDataTypes.FLOAT, ImGearNativeDataTypes.FLOAT, 4),
				new TypeMapping(TiffDataTypes.DOUBLE, ImGearNativeDataTypes.DOUBLE, 8),
				new TypeMapping(TiffDataTypes.UNDEFINED, ImGearNativeDataTypes.RAW_DATA, 1)
			};
		}

		private partial class TypeMapping
		{
			/// <summary>
			/// a holds the TIFF type, ih the native type and ii the size of one value in bytes.
			/// </summary>
			public TypeMapping(TiffDataTypes tiffType, ImGearNativeDataTypes nativeType, int size)
			{
				this.a = tiffType;
				ih = nativeType;
				ii = size;
			}
		}

		public partial class TiffFileReader : Codecs.PageCollectionBase
		{
			/// <summary>
			/// b holds the byte-order mark, little-endian by default, and ik the offset of the TIFF
			/// start in the stream, which ReadPageOffsets adds to every directory offset.
			/// </summary>
			public TiffFileReader()
			{
				this.b = 18761; // 'II'
				ik = 0;
			}

			/// <summary>
			/// For a TIFF embedded at startOffset in a larger stream.
			/// </summary>
			public TiffFileReader(int startOffset)
			{
				this.b = 18761;
				ik = startOffset;
			}

			public TiffFileReader(IGByteOrder byteOrder)
			{
				this.b = 18761;
				ik = 0;
				// The mark follows the requested byte order, replacing the default set just
				// before, and c is set to the version 42.
				this.b = (byteOrder == IGByteOrder.LITTLE_ENDIAN) ? (short)18761 : (short)19789;
				this.c = 42;
			}

			public void Read(EndianStream stream, bool SkipNonImagePages)
			{
				Read(stream, SkipNonImagePages, int.MaxValue);
			}

			public void ReadHeader(EndianStream stream)
			{
				// Headers are always two bytes, so endianness doesn't matter
				stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				// Reads the mark from the current position and sets the stream's byte order from
				// it; any other mark reports INVALID_HEADER_FOR_FORMAT. The version word is read
				// into c and not checked.
				this.b = stream.ReadInt16();
				if (this.b != 18761)
				{
					if (this.b == 19789)
					{
						stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
					}
					else
					{
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT);
					}
				}

				this.c = stream.ReadInt16();
			}

			public void Read(EndianStream stream, bool SkipNonImagePages, int MaxPagesToParse)
			{
				// Reads the header, then the list of page directory offsets. The first pass leaves
				// out thumbnails; if it finds nothing, the list is rebuilt with thumbnails
				// allowed, so a file holding only a thumbnail still has one page. The position
				// after the header is saved because the second pass must read the first-directory
				// pointer again.
				ReadHeader(stream);

				long position = stream.Position;
				base.pageOffsets = ReadPageOffsets(stream, SkipNonImagePages, false, true, MaxPagesToParse);
				stream.Seek(position, IGSeekOrigin.BEGIN);

				if (base.pageOffsets.Length == 0)
				{
					base.pageOffsets = ReadPageOffsets(stream, SkipNonImagePages, true, true, MaxPagesToParse);
				}
			}

			int[] ReadPageOffsets(EndianStream stream, bool skipNonImagePages, bool allowThumbnail, bool allowAlpha, int maxPages)
			{
				// Follows the next-directory chain from the pointer at the current position and
				// collects the offsets of directories that qualify. The walk ends at a zero
				// pointer, a pointer past the end of the stream, maxPages collected offsets, or a
				// directory pointing at itself. Offsets are stored relative to the TIFF start.
				uint ifdOffset = (uint)stream.ReadInt32();

				ArrayList offsets = new ArrayList();

				TiffIfd ifd = new TiffIfd(ik);
				while (ifdOffset != 0 && stream.CheckLength(ifdOffset + ik) && offsets.Count < maxPages)
				{
					stream.Seek(ifdOffset + ik, IGSeekOrigin.BEGIN);
					try
					{
						ifd.Read(stream);
					}
					catch (System.IO.IOException)
					{
						ifd = new TiffIfd(ik);
					}

					if (ifd.Entries != null)
					{
						// With skipNonImagePages false every directory is kept, image or not.
						if (ifd.ContainsImagePage(ifd, allowThumbnail, allowAlpha) || !skipNonImagePages)
						{
							offsets.Add(ifdOffset);
						}
					}
					if (ifdOffset == ifd.NextIFDOffset)
					{
						ifdOffset = 0;
					}
					else
					{
						ifdOffset = ifd.NextIFDOffset;
					}
				}
				int[] result = new int[offsets.Count];
				for (int i = 0; i < offsets.Count; i++)
				{
					result[i] = (int)((uint)offsets[i]);
				}

				return result;
			}

			public void GetMetadata()
			{
				base.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.TIF, (int)ImGearMetadataFormats.TIF);
				// retain the byte order and the signature in the metadata
				base.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 59937, this.b, ImGearNativeDataTypes.UINT16, true));
				base.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 59938, this.c, ImGearNativeDataTypes.UINT16, true));
			}

			public void Write(EndianStream stream)
			{
				// set the stream byte order to the one of the header
				IGByteOrder byteOrder = (this.b == 18761 ? IGByteOrder.LITTLE_ENDIAN : IGByteOrder.BIG_ENDIAN);
				stream.ByteOrder = byteOrder;

				stream.WriteInt16(this.b);
				stream.WriteInt16((short)42);

				int firstIfdOffset = 0;
				// the offset to the first IFD; overwritten later
				stream.WriteInt32(firstIfdOffset);
			}
		}

		/// <summary>
		/// TIFF page header
		/// </summary>
		public partial class TiffHeader : Codecs.FormatInfoBase
		{
			/// <summary>
			/// Looks up a leaf in the metadata tree or returns null
			/// </summary>
			/// <param name="tag">The tag to look for</param>
			public ImGearMetadataLeaf LookUpTag(ImGearTIFTagIDs tag)
			{
				return (ImGearMetadataLeaf)(base.Metadata.Children.LookUp((int)tag));
			}

			/// <summary>
			/// Looks up a node in the metadata tree or returns null
			/// </summary>
			public ImGearMetadataNode LookUpNode(ImGearTIFTagIDs tag)
			{
				return base.Metadata.Children.LookUp((int)tag);
			}

			void ReadExifIfd(EndianStream stream, int tiffStartOffset)
			{
				ImGearMetadataNode exifNode = base.Metadata.Children.LookUp(34665);
				if (exifNode != null && exifNode is ImGearMetadataLeaf)
				{
					long position = stream.Position;
					IGByteOrder byteOrder = stream.ByteOrder;

					ExifMetadataHandler exif = new ExifMetadataHandler(tiffStartOffset);
					exif.ExifTree = base.Metadata;
					exif.ReadSubTrees(stream);

					//restore byte order and stream pointer
					stream.Seek(position, IGSeekOrigin.BEGIN);
					stream.ByteOrder = byteOrder;
				}
			}

			void ExpandTag(EndianStream stream, ImGearTIFTagIDs tag)
			{
				ImGearMetadataNode node = base.Metadata.Children.LookUp((int)tag);
				byte[] data;
				if (node != null && node is ImGearMetadataLeaf)
				{
					ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
					long position = stream.Position;
					IGByteOrder byteOrder = stream.ByteOrder;
					switch (tag)
					{
						case ImGearTIFTagIDs.SUB_IFDS:
							int[] offsets;
							if (leaf.Data is Array)
							{
								offsets = ToIntArray(leaf.Data);
							}
							else
							{
								offsets = new int[1];
								offsets[0] = ToInt(leaf.Data);
							}

							bool found = false;
							for (int i = 0; i < offsets.Length; i++)
							{
								if (stream.CheckLength(offsets[i]))
								{
									stream.Seek(offsets[i], IGSeekOrigin.BEGIN);
									TiffIfd ifd = new TiffIfd();
									ifd.Read(stream);
									ImGearMetadataTree subIfd = ifd.ReadData(stream);
									if (subIfd != null && subIfd.Children.Count > 0)
									{
										((ImGearMetadataNode)subIfd).Tag = 330;
										base.Metadata.Children.Add(subIfd);
										if (!found)
										{
											found = true;
										}
									}
								}
							}

							if (found)
							{
								base.Metadata.Children.Remove(leaf);
							}
							else if ((ImGearNativeDataTypes)leaf.NativeType == ImGearNativeDataTypes.UNKNOWN)
							{
								leaf.NativeType = ImGearNativeDataTypes.UINT8;
							}
							break;
						case ImGearTIFTagIDs.XMP:
							if (leaf.Data is byte[])
							{
								data = (byte[])leaf.Data;
								using (System.IO.Stream xmpStream = new System.IO.MemoryStream(data, false))
								{
									ImGearMetadataTree xmpTree = XmpCodec.ParseXmpTree(xmpStream);
									if (xmpTree != null)
									{
										((ImGearMetadataNode)xmpTree).Format = ImGearMetadataFormats.TIF;
										((ImGearMetadataNode)xmpTree).Tag = 700;
										base.Metadata.Children.Remove(leaf);
										base.Metadata.Children.AddOrdered(xmpTree);
									}
								}
							}
							break;
						case ImGearTIFTagIDs.PHOTOSHOP_RESOURCES:
							if (leaf.Data is Array)
							{
								data = (byte[])leaf.Data;
								EndianStream resourceStream = EndianStream.OpenBuffer(data, 0, data.Length, IGStreamAccess.READ);
								ImGearMetadataTree resources = ImageResourceCodec.ReadImageResources(resourceStream, ImGearMetadataFormats.TIF, 34377, data.Length);
								if (resources != null)
								{
									base.Metadata.Children.Remove(leaf);
									base.Metadata.Children.Add(resources);
								}
							}
							break;
						case ImGearTIFTagIDs.IPTC_NAA:
							if (leaf.Data is byte[])
							{
								data = (byte[])leaf.Data;
								EndianStream iptcStream = EndianStream.OpenBuffer(data, 0, data.Length, IGStreamAccess.READ);
								ImGearMetadataTree iptc = MetadataSerializer.ReadMetadata(iptcStream, ImGearMetadataFormats.TIF, 33723);
								if (iptc != null)
								{
									//swap leaf with subtree
									base.Metadata.Children.Remove(leaf);
									base.Metadata.Children.Add(iptc);
								}
							}
							break;
					}
					stream.Seek(position, IGSeekOrigin.BEGIN);
					stream.ByteOrder = byteOrder;
				}
			}

			bool HasJpegInterchangeFormat()
			{
				bool found = false;

				ImGearMetadataLeaf leaf = LookUpTag(ImGearTIFTagIDs.COMPRESSION);
				if (leaf != null)
				{
					Compression = (ImGearTIFFCompression)(int)ToUInt(leaf.Data);
				}

				leaf = LookUpTag(ImGearTIFTagIDs.JPEG_INTERCHANGE);
				if (leaf != null)
				{
					if ((ToUInt(leaf.Data) > 0 && Compression == ImGearTIFFCompression.JPEG) || Compression == ImGearTIFFCompression.JPEG_2)
					{
						JPEGInterchangeFormat = (int)ToUInt(leaf.Data);
						found = true;
					}
				}

				return found;
			}

			void ReadIfdMetadata(EndianStream stream, TiffOptions options, ImGearLoadOptions loadOptions, TiffIfd ifd)
			{
				int subIfd = -1;

				ifd.Read(stream);
				// when an inner IFD is requested, continue with that IFD
				if (options.SubIFDpath.Length > 0)
				{
					subIfd = Convert.ToInt32(options.SubIFDpath, 10);
					ifd.UpdateFromSubIFD(stream, subIfd);
				}

				base.Metadata = ifd.ReadData(stream);

				ExpandTag(stream, ImGearTIFTagIDs.SUB_IFDS);
				ReadExifIfd(stream, (int)ifd.TiffStartOffset);
				ExpandTag(stream, ImGearTIFTagIDs.PHOTOSHOP_RESOURCES);
				ExpandTag(stream, ImGearTIFTagIDs.IPTC_NAA);
				if (loadOptions.ParseXMP)
				{
					ExpandTag(stream, ImGearTIFTagIDs.XMP);
				}

				if (base.Metadata.Children.LookUp(ImGearTIFTagIDs.IPTC_NAA) == null)
				{
					ImGearMetadataNodeList children = base.Metadata.Children;
					ImGearMetadataTree iptc = children.LookUp(new Enum[] { ImGearTIFTagIDs.PHOTOSHOP_RESOURCES, ImGearPHOTOSHOPTagIDs.IPTC_NAA, ImGearPHOTOSHOPTagIDs.IPTC_NAA }) as ImGearMetadataTree;
					if (iptc != null)
					{
						ImGearMetadataTree copy = ((ImGearMetadataNode)iptc).Clone() as ImGearMetadataTree;
						((ImGearMetadataNode)copy).Format = ImGearMetadataFormats.TIF;
						((ImGearMetadataNode)copy).Tag = 33723;
						base.Metadata.Children.Add(copy);
					}
				}

				OffsetAfterLastIFD = ifd.OffsetAfterIFD;
			}

			static ImGearMetadataTree FindFirstSubIfd(ImGearMetadataTree metadata)
			{
				foreach (ImGearMetadataNode node in metadata.Children)
				{
					if (node.Tag == 330 && node is ImGearMetadataTree)
					{
						return (ImGearMetadataTree)node;
					}
				}
				return null;
			}

			public void ReadMetadata(EndianStream stream, TiffOptions options, ImGearLoadOptions loadOptions, int IFDStartOffset)
			{
				ReadIfdMetadata(stream, options, loadOptions, new TiffIfd(IFDStartOffset));
			}

			public void ReadMetadata(EndianStream stream, TiffOptions options, ImGearLoadOptions loadOptions)
			{
				ReadIfdMetadata(stream, options, loadOptions, new TiffIfd());
			}

			int[] GetStripOffsets(int defaultOffset)
			{
				int[] offsets = null;
				ImGearMetadataLeaf leaf = LookUpTag(ImGearTIFTagIDs.STRIP_OFFSETS);

				if (leaf != null && leaf.Data is Array)
				{
					offsets = ToIntArray(leaf.Data);
				}

				if (offsets == null)
				{
					offsets = new int[] { defaultOffset };
				}

				return offsets;
			}

			void DetectJpegType(EndianStream stream)
			{
				if (Compression == ImGearTIFFCompression.JPEG && stream != null)
				{
					IGByteOrder byteOrder = stream.ByteOrder;
					int[] offsets;
					ImGearMetadataLeaf leaf = LookUpTag(ImGearTIFTagIDs.STRIP_OFFSETS);
					if (leaf != null)
					{
						offsets = ToIntArray(leaf.Data);
						stream.ByteOrder = IGByteOrder.BIG_ENDIAN;

						// no table offsets and a full JPEG stream starting with SOI
						if (LookUpTag(ImGearTIFTagIDs.JPEG_Q_TABLES) == null &&
							LookUpTag(ImGearTIFTagIDs.JPEG_AC_TABLES) == null &&
							LookUpTag(ImGearTIFTagIDs.JPEG_DC_TABLES) == null &&
							IsJpegMarkerAt(stream, offsets[0]))
						{
							Compression = ImGearTIFFCompression.JPEG_2;
						}
						stream.ByteOrder = byteOrder;
					}
				}
			}

			/// <summary>
			/// Computes page dimensions, samples per pixel, sample depth, compression type, palette type
			/// </summary>
			public void InitHeaderFields(EndianStream stream, TiffOptions options)
			{
				if (HasJpegInterchangeFormat())
				{
					ReadJpegInterchangeTables(stream, 0);

					StripOffsets = GetStripOffsets(JPEGInterchangeFormat);
					Resolution = ReadResolution(base.Metadata);
				}
				else
				{
					InitFieldsFromMetadata(options, stream);
				}

				if (Width == 0 || Height == 0)
				{
					//get the size from within the JPEG stream
					if (Compression == ImGearTIFFCompression.JPEG || Compression == ImGearTIFFCompression.JPEG_2)
					{
						ReadJpegInterchangeTables(stream, 0);
					}
				}
			}

			/// <summary>
			/// Reads the metadata and fills in the fields needed to decode the image
			/// </summary>
			/// <param name="stream">the datastream to read</param>
			/// <param name="options">the options to read it with</param>
			/// <param name="loadOptions">the load options to read it with</param>
			public void Read(EndianStream stream, TiffOptions options, ImGearLoadOptions loadOptions)
			{
				ReadMetadata(stream, options, loadOptions);

				InitHeaderFields(stream, options);
			}

			public void Read(EndianStream stream, Codecs.FormatOptions frmtOptions, ImGearMetadataTree metadata, int tiffStartOffset)
			{
				base.Metadata = metadata;
				InitFieldsFromMetadata((TiffOptions)frmtOptions, stream);

				if (Width == 0 || Height == 0)
				{
					//get the size from within the JPEG stream
					if (Compression == ImGearTIFFCompression.JPEG || Compression == ImGearTIFFCompression.JPEG_2)
					{
						ReadJpegInterchangeTables(stream, tiffStartOffset);
					}
				}
			}

			public void InitFieldsFromMetadata(TiffOptions options, EndianStream stream)
			{
				ImGearMetadataLeaf leaf = LookUpTag(ImGearTIFTagIDs.COMPRESSION);
				if (leaf == null)
				{
					Compression =
						(options.MissingCompression == ImGearCompressions.NONE) ? ImGearTIFFCompression.Uncompressed :
						(options.MissingCompression == ImGearCompressions.HUFFMAN) ? ImGearTIFFCompression.CCITT_1D :
						(options.MissingCompression == ImGearCompressions.CCITT_G3) ? ImGearTIFFCompression.GROUP_3 :
						(options.MissingCompression == ImGearCompressions.CCITT_G4) ? ImGearTIFFCompression.GROUP_4 :
						(options.MissingCompression == ImGearCompressions.LZW) ? ImGearTIFFCompression.LZW :
						(options.MissingCompression == ImGearCompressions.JPEG) ? ImGearTIFFCompression.JPEG :
						(options.MissingCompression == ImGearCompressions.PACKED_BITS) ? ImGearTIFFCompression.Packbits :
						(options.MissingCompression == ImGearCompressions.DEFLATE) ? ImGearTIFFCompression.Deflate :
						(ImGearTIFFCompression)(int)(ushort)(short)(int)options.MissingCompression;
				}
				else
				{
					Compression = (ImGearTIFFCompression)(int)ToUInt(leaf.Data);
				}

				if (Compression == ImGearTIFFCompression.JPEG)
				{
					DetectJpegType(stream);
				}

				int t4Options = 0;
				leaf = LookUpTag(ImGearTIFTagIDs.T4_OPTIONS);
				if (leaf != null)
				{
					t4Options = ToInt(leaf.Data);
				}

				switch (Compression)
				{
					case ImGearTIFFCompression.CCITT_1D:
						Group34Type = TiffGroup34Types.Huffman;
						break;
					case ImGearTIFFCompression.GROUP_3:
						switch (t4Options)
						{
							case 0:
								Group34Type = TiffGroup34Types.G3;
								break;
							case 1:
								Group34Type = TiffGroup34Types.G32D;
								break;
							case 4:
								Group34Type = TiffGroup34Types.G3P;
								break;
							case 5:
								Group34Type = TiffGroup34Types.G32DP;
								break;
							default:
								Group34Type = TiffGroup34Types.G3;
								break;
						}
						break;
					case ImGearTIFFCompression.GROUP_4:
						Group34Type = TiffGroup34Types.G4;
						break;
				}

				Width = 0;
				Height = 0;
				leaf = LookUpTag(ImGearTIFTagIDs.IMAGE_WIDTH);
				if (leaf != null)
				{
					Width = (int)ToUInt(leaf.Data);
				}
				leaf = LookUpTag(ImGearTIFTagIDs.IMAGE_HEIGHT);
				if (leaf != null)
				{
					Height = (int)ToUInt(leaf.Data);
				}

				if (Width == 0 || Height == 0)
				{
					// JPEG streams carry the size themselves
					if (Compression != ImGearTIFFCompression.JPEG && Compression != ImGearTIFFCompression.JPEG_2)
					{
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS, "", Width, Height);
					}
				}

				if (LookUpTag(ImGearTIFTagIDs.TILE_WIDTH) != null && LookUpTag(ImGearTIFTagIDs.TILE_HEIGHT) != null)
				{
					Tiled = true;
					leaf = LookUpTag(ImGearTIFTagIDs.TILE_WIDTH);
					TileWidth = (int)ToUInt(leaf.Data);
					leaf = LookUpTag(ImGearTIFTagIDs.TILE_HEIGHT);
					TileHeight = (int)ToUInt(leaf.Data);

					if (TileWidth == 0 || TileHeight == 0)
					{
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_TILE_DIMENSIONS, "", Width, Height);
					}
				}

				// default to 1 sample per pixel
				leaf = LookUpTag(ImGearTIFTagIDs.SAMPLES_PER_PIXEL);
				if (leaf != null)
				{
					SamplesPerPixel = ToInt(leaf.Data);
				}
				if (SamplesPerPixel == 0)
				{
					SamplesPerPixel = 1;
				}

				leaf = LookUpTag(ImGearTIFTagIDs.BITS_PER_SAMPLE);
				if (leaf != null)
				{
					BitsPerSample = ToIntArray(leaf.Data);
				}

				// Default to 1 bit per sample, 8 for JPEG
				if (BitsPerSample == null)
				{
					BitsPerSample = new int[SamplesPerPixel];

					if (Compression == ImGearTIFFCompression.JPEG)
					{
						BitsPerSample[0] = 8;
					}
					else
					{
						BitsPerSample[0] = 1;
					}
				}

				// Make sure there is a depth for every sample
				if (BitsPerSample.GetLength(0) != SamplesPerPixel)
				{
					int[] depths = new int[SamplesPerPixel];
					int copyCount = Math.Min(BitsPerSample.GetLength(0), depths.GetLength(0));
					for (int i = 0; i < copyCount; i++)
					{
						depths[i] = BitsPerSample[i];
					}

					for (int i = copyCount; i < depths.GetLength(0); i++)
					{
						depths[i] = 0;
					}

					BitsPerSample = depths;
				}

				if (BitsPerSample[0] == 0)
				{
					BitsPerSample[0] = 1;
				}

				// invalid depths of the other samples take the depth of the first one
				for (int i = 1; i < SamplesPerPixel; i++)
				{
					if (BitsPerSample[i] == 0 || BitsPerSample[i] > 256)
					{
						BitsPerSample[i] = BitsPerSample[0];
					}
				}

				if (Compression == ImGearTIFFCompression.Deflate || Compression == ImGearTIFFCompression.DeflateObsolete || Compression == ImGearTIFFCompression.LZW)
				{
					leaf = LookUpTag(ImGearTIFTagIDs.PREDICTOR);
					if (leaf != null)
					{
						if (ToInt(leaf.Data) == 2)
						{
							Predictor = TiffPredictorType.HORIZ_DIFF;
						}
						else
						{
							Predictor = TiffPredictorType.NONE;
						}
					}
				}

				leaf = LookUpTag(ImGearTIFTagIDs.PHOTO_INTERP);
				if (leaf != null)
				{
					PhotoInterp = (ImGearPhotoInterpretations)(short)ToInt(leaf.Data);
				}

				// must be set
				if (!Enum.IsDefined(typeof(ImGearPhotoInterpretations), PhotoInterp))
				{
					switch (Compression)
					{
						case ImGearTIFFCompression.Uncompressed:
						case ImGearTIFFCompression.LZW:
						case ImGearTIFFCompression.Packbits:
							if (SamplesPerPixel > 1)
							{
								PhotoInterp = ImGearPhotoInterpretations.RGB;
							}
							else
							{
								PhotoInterp = ImGearPhotoInterpretations.PALETTE;
							}
							break;
						case ImGearTIFFCompression.CCITT_1D:
						case ImGearTIFFCompression.GROUP_3:
						case ImGearTIFFCompression.GROUP_4:
							// This field does not appear in TIFF Class F
							PhotoInterp = ImGearPhotoInterpretations.WHITEZERO;
							break;
						case ImGearTIFFCompression.JPEG:
							if (SamplesPerPixel > 1)
							{
								PhotoInterp = ImGearPhotoInterpretations.RGB;
							}
							else
							{
								PhotoInterp = ImGearPhotoInterpretations.BLACKZERO;
							}
							break;
					}
				}

				// 3 color bands cannot be CMYK
				if (PhotoInterp == ImGearPhotoInterpretations.CMYK && SamplesPerPixel == 3)
				{
					PhotoInterp = ImGearPhotoInterpretations.RGB;
				}

				// extra samples
				int extraSamples;
				switch (PhotoInterp)
				{
					case ImGearPhotoInterpretations.CMYK:
						extraSamples = SamplesPerPixel - 4;
						break;
					case ImGearPhotoInterpretations.RGB:
					case ImGearPhotoInterpretations.YCBCR:
					case ImGearPhotoInterpretations.CIELAB:
						extraSamples = SamplesPerPixel - 3;
						break;
					case ImGearPhotoInterpretations.WHITEZERO:
					case ImGearPhotoInterpretations.BLACKZERO:
					case ImGearPhotoInterpretations.PALETTE:
						extraSamples = SamplesPerPixel - 1;
						break;
					default:
						extraSamples = 0;
						break;
				}
				if (extraSamples < 0)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Incorrect Samples Per Pixel for this PhotoInterpretation.", SamplesPerPixel, (int)PhotoInterp);
				}

				if (extraSamples > 0)
				{
					ExtraSamplesInfo = new short[extraSamples];
					ExtraSamplesInfo[0] = (short)(options.LoadFirstUnknownChannelAsPAlpha ? 1 : 0);
					for (int i = 1; i < extraSamples; i++)
					{
						ExtraSamplesInfo[i] = 0;
					}

					leaf = LookUpTag(ImGearTIFTagIDs.EXTRA_SAMPLES);
					if (leaf != null)
					{
						short[] samplesInfo = ToShortArray(leaf.Data);
						Array.Copy(samplesInfo, 0, ExtraSamplesInfo, 0, Math.Min(extraSamples, samplesInfo.Length));
					}
				}

				// Photoshop-specific image resources for alpha images
				ImGearMetadataNode resourcesNode = LookUpNode(ImGearTIFTagIDs.PHOTOSHOP_RESOURCES);
				ImGearMetadataTree resources = (resourcesNode is ImGearMetadataTree) ? (ImGearMetadataTree)resourcesNode : null;
				if (resources != null)
				{
					ImGearMetadataTree resource = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.DISPLAY_INFO);
					if (resource != null)
					{
						leaf = resource.Children.LookUp(ImGearPHOTOSHOPTagIDs.BIMBYTEARRAY) as ImGearMetadataLeaf;
						if (leaf != null)
						{
							PhotoshopExtraChannelsInfo = (byte[])leaf.Data;
						}
					}

					resource = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.ALPHA_NAMES);
					if (resource != null)
					{
						leaf = resource.Children.LookUp(ImGearPHOTOSHOPTagIDs.BIMBYTEARRAY) as ImGearMetadataLeaf;
						if (leaf != null)
						{
							PhotoshopExtraChannelsNames = CreateExtraChannelsNames((byte[])leaf.Data);
						}
					}
				}

				// Fill Order
				FillOrder = TiffFillOrder.FillOrder1;
				leaf = LookUpTag(ImGearTIFTagIDs.FILL_ORDER);
				if (leaf != null)
				{
					FillOrder = (TiffFillOrder)(ushort)(short)leaf.Data;
				}

				// Make sure Fill Order is valid
				if (FillOrder != TiffFillOrder.FillOrder1 && FillOrder != TiffFillOrder.FillOrder2)
				{
					if (Compression == ImGearTIFFCompression.GROUP_3)
					{
						FillOrder = TiffFillOrder.FillOrder2;
					}
					else
					{
						FillOrder = TiffFillOrder.FillOrder1;
					}
				}

				PlanarConfig = TiffPlanarConfigurations.CHUNKY;
				leaf = LookUpTag(ImGearTIFTagIDs.PLANAR_CONFIG);
				if (SamplesPerPixel > 1 && leaf != null)
				{
					PlanarConfig = (TiffPlanarConfigurations)(ushort)ToInt(leaf.Data);
				}

				if (BitsPerSample[0] <= 8)
				{
					if (PhotoInterp == ImGearPhotoInterpretations.WHITEZERO || PhotoInterp == ImGearPhotoInterpretations.BLACKZERO)
					{
						Palette = PaletteHelper.CreateGrayPalette(BitsPerSample[0]);
					}
					else
					{
						leaf = LookUpTag(ImGearTIFTagIDs.COLOR_MAP);
						if (leaf != null)
						{
							int paletteSize = PaletteHelper.GetEntryCount(BitsPerSample[0]);
							Palette = new ImGearRGBQuad[paletteSize];
							if (paletteSize > 0 && leaf.Data is short[])
							{
								short[] colorMap = (short[])leaf.Data;
								int mapLength = colorMap.GetLength(0);
								int entries = mapLength / 3;

								// too much data has been written into the tag
								if (entries > paletteSize)
								{
									ImGearWarning.Warning(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Palette has more entries than expected. Extra entries have been ignored.");
									entries = paletteSize;
									mapLength = entries * 3;
								}

								// some files store 8 bit values instead of 16 bit ones
								bool wide = false;
								int red = 0, green = entries, blue = entries * 2;
								for (int i = 0; i < mapLength; i++)
								{
									if ((ushort)colorMap[i] > 0xFF)
									{
										wide = true;
										break;
									}
								}
								if (wide)
								{
									for (int i = 0; i < entries; i++)
									{
										Palette[i].Red = (byte)(colorMap[red++] >> 8);
										Palette[i].Green = (byte)(colorMap[green++] >> 8);
										Palette[i].Blue = (byte)(colorMap[blue++] >> 8);
									}
								}
								else
								{
									for (int i = 0; i < entries; i++)
									{
										Palette[i].Red = (byte)colorMap[red++];
										Palette[i].Green = (byte)colorMap[green++];
										Palette[i].Blue = (byte)colorMap[blue++];
									}
								}
							}
						}
					}
				}

				if (BitsPerSample[0] == 1 && PhotoInterp == ImGearPhotoInterpretations.PALETTE)
				{
					ImGearTIFFBitonalPaletteMode paletteMode = options.BitonalPaletteMode;
					switch (paletteMode)
					{
						case ImGearTIFFBitonalPaletteMode.FIX:
							if (Palette == null)
							{
								Palette = PaletteHelper.CreateGrayPalette(BitsPerSample[0]);
							}
							else
							{
								if (Palette[0].Red + Palette[0].Green + Palette[0].Blue
									<
									Palette[1].Red + Palette[1].Green + Palette[1].Blue)
								{
									Palette[0].Red = Palette[0].Green = Palette[0].Blue = 0;
									Palette[1].Red = Palette[1].Green = Palette[1].Blue = 255;
								}
								else
								{
									Palette[0].Red = Palette[0].Green = Palette[0].Blue = 255;
									Palette[1].Red = Palette[1].Green = Palette[1].Blue = 0;
								}
							}
							break;
						case ImGearTIFFBitonalPaletteMode.KEEP_AS_IS:
							if (Palette == null)
							{
								Palette = PaletteHelper.CreateEmptyPalette(BitsPerSample[0]);
								for (int i = 0; i < Palette.Length; i++)
								{
									Palette[i].Red = Palette[i].Green = Palette[i].Blue = 0;
								}
							}
							break;
						case ImGearTIFFBitonalPaletteMode.LEGACY:
							if (Palette == null)
							{
								Palette = PaletteHelper.CreateGrayPalette(BitsPerSample[0]);
							}
							break;
						default:
							break;
					}
				}

				Resolution = ReadResolution(base.Metadata);

				// TIF JPEG datastream offsets
				leaf = LookUpTag(ImGearTIFTagIDs.JPEG_INTERCHANGE);
				if (leaf != null)
				{
					JPEGInterchangeFormat = ToInt(leaf.Data);
				}

				leaf = LookUpTag(ImGearTIFTagIDs.TILE_OFFSETS);
				if (leaf == null)
				{
					leaf = LookUpTag(ImGearTIFTagIDs.STRIP_OFFSETS);
				}

				if (leaf != null)
				{
					StripOffsets = ToIntArray(leaf.Data);
				}
				else
				{
					StripOffsets = new int[1];

					if (JPEGInterchangeFormat != 0)
					{
						StripOffsets[0] = JPEGInterchangeFormat;
					}
					else
					{
						StripOffsets[0] = OffsetAfterLastIFD;
					}
				}

				leaf = LookUpTag(ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN);
				if (StripOffsets.Length == 1 && leaf != null)
				{
					StripBytes = new int[1];
					StripBytes[0] = ToInt(leaf.Data);
				}
				else
				{
					leaf = LookUpTag(ImGearTIFTagIDs.STRIP_BYTE_COUNT);
					if (leaf == null)
					{
						leaf = LookUpTag(ImGearTIFTagIDs.TILE_BYTE_COUNT);
					}

					if (leaf != null)
					{
						StripBytes = ToIntArray(leaf.Data);
						if (StripBytes.GetLength(0) != StripOffsets.GetLength(0))
						{
							StripBytes = null;
						}
					}
				}

				if (!Tiled)
				{
					leaf = LookUpTag(ImGearTIFTagIDs.ROWS_PER_STRIP);
					if (leaf != null)
					{
						RowsPerStrip = ToInt(leaf.Data);
						if (RowsPerStrip == 0)
						{
							RowsPerStrip = 1;
						}

						// make sure all rows are covered by the strip offsets
						RowsPerStrip = Math.Max(RowsPerStrip, Height / StripOffsets.GetLength(0));
						RowsPerStrip = Math.Min(RowsPerStrip, Height);
					}
					else
					{
						RowsPerStrip = Height;
					}
				}
				else
				{
					RowsPerStrip = TileHeight;
				}

				leaf = LookUpTag(ImGearTIFTagIDs.ORIENTATION);
				if (leaf != null)
				{
					Orientation = (ImGearOrientationModes)(int)ToUInt(leaf.Data);
				}

				leaf = LookUpTag(ImGearTIFTagIDs.SOFTWARE);
				if (leaf != null && leaf.Data is string)
				{
					string software = leaf.Data as string;
					if (string.Compare(software, 0, il, 0, il.Length) == 0 ||
						string.Compare(software, 0, im, 0, im.Length) == 0)
					{
						IsOldWang = true;
					}
				}

				// a single strip cannot hold planar data
				if (PlanarConfig == TiffPlanarConfigurations.PLANAR && SamplesPerPixel > 1 && StripOffsets.GetLength(0) == 1)
				{
					PlanarConfig = TiffPlanarConfigurations.CHUNKY;
				}
			}

			public static string[] CreateExtraChannelsNames(byte[] data)
			{
				string[] names = new string[0];

				int index = 0;

				while (index < data.Length)
				{
					string name = string.Empty;

					int length = data[index];
					index++;

					if (length != 0 && index + length <= data.Length)
					{
						for (int c = 0; c < length; c++)
						{
							name += (char)data[index++];
						}

						names = (string[])ArrayResizer.Resize((Array)names, names.Length + 1);

						names[names.Length - 1] = name;
					}
				}

				return names;
			}

			public static string[] CreateExtraChannelsNamesU(byte[] data)
			{
				string[] names = new string[0];

				int index = 0;

				while (index < data.Length)
				{
					string name = string.Empty;

					if (index + 4 > data.Length)
					{
						break;
					}

					int length = ByteConverter.ReadInt32(data, index, IGByteOrder.BIG_ENDIAN);
					index += 4;

					for (int c = 0; c < length && index + 2 <= data.Length; c++)
					{
						name += (char)ByteConverter.ReadInt16(data, index, IGByteOrder.BIG_ENDIAN);

						index += 2;
					}

					names = (string[])ArrayResizer.Resize((Array)names, names.Length + 1);

					names[names.Length - 1] = name;
				}

				return names;
			}

			internal void ReadJpegInterchangeTables(EndianStream stream, int tiffStartOffset)
			{
				if (JPEGInterchangeFormat != 0)
				{
					JpegFormat jpeg = new JpegFormat();
					JpegFormat.y jpegHeader = null;

					// Seek to JPEG stream
					stream.Seek(JPEGInterchangeFormat + tiffStartOffset, IGSeekOrigin.BEGIN);

					JpegFormat.aa jpegOptions = new JpegFormat.aa();

					stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
					JPEGMarker marker = (JPEGMarker)(ushort)stream.ReadInt16();
					if (marker == JPEGMarker.SOI)
					{
						stream.Seek(-2, IGSeekOrigin.CURRENT);
						jpegHeader = jpeg.a(stream, jpegOptions);
					}
					else
					{
						int stripOffset = 0;
						ImGearMetadataLeaf leaf = LookUpTag(ImGearTIFTagIDs.STRIP_OFFSETS);

						if (leaf != null)
						{
							if (leaf.Data is Array)
							{
								stripOffset = ToIntArray(leaf.Data)[0];
							}
							else
							{
								stripOffset = ToInt(leaf.Data);
							}

							stream.Seek(stripOffset, IGSeekOrigin.BEGIN);
							jpegHeader = jpeg.a(stream, jpegOptions);
						}
						else
						{
							ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "SOI marker not found.");
						}
					}

					if (jpegHeader != null && jpegHeader.SOF != null)
					{
						JpegFormat.ad frame = jpegHeader.SOF;

						Width = frame.Width;
						Height = frame.Height;

						if (RowsPerStrip == 0)
						{
							RowsPerStrip = Height;
						}

						frame.BuildHelperValues(jpegHeader);

						switch (frame.nativeColorSpace)
						{
							case JpegFormat.JPEGNativeColorSpaces.GRAY:
								PhotoInterp = ImGearPhotoInterpretations.BLACKZERO;
								break;
							case JpegFormat.JPEGNativeColorSpaces.RGB:
							case JpegFormat.JPEGNativeColorSpaces.BGR:
								PhotoInterp = ImGearPhotoInterpretations.RGB;
								break;
							case JpegFormat.JPEGNativeColorSpaces.CMYK:
								PhotoInterp = ImGearPhotoInterpretations.CMYK;
								break;
							case JpegFormat.JPEGNativeColorSpaces.YCbCr:
								PhotoInterp = ImGearPhotoInterpretations.YCBCR;
								break;
						}

						SamplesPerPixel = frame.NumberOfComponents;
						BitsPerSample = new int[SamplesPerPixel];

						for (int i = 0; i < frame.NumberOfComponents; i++)
						{
							BitsPerSample[i] = frame.Precision;
						}
					}
				}

				if (Width == 0 || Height == 0)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS, "", Width, Height);
				}
			}

			public ImGearTIFFCompression IGToTIFFCompression(ImGearCompressions igCompression, TiffOptions options)
			{
				ImGearTIFFCompression result = ImGearTIFFCompression.Uncompressed;
				switch (igCompression)
				{
					case ImGearCompressions.NONE:
						result = ImGearTIFFCompression.Uncompressed;
						break;
					case ImGearCompressions.HUFFMAN:
						result = ImGearTIFFCompression.CCITT_1D;
						break;
					case ImGearCompressions.CCITT_G3:
						result = ImGearTIFFCompression.GROUP_3;
						break;
					case ImGearCompressions.CCITT_G32D:
						result = ImGearTIFFCompression.GROUP_3;
						break;
					case ImGearCompressions.CCITT_G4:
						result = ImGearTIFFCompression.GROUP_4;
						break;
					case ImGearCompressions.LZW:
						result = ImGearTIFFCompression.LZW;
						break;
					case ImGearCompressions.JPEG:
						if (options.Save70 || options.StripMode == ImGearStripModes.TILED_WRXHL || options.StripMode == ImGearStripModes.TILED_HRXVL)
						{
							result = ImGearTIFFCompression.JPEG_2;
						}
						else
						{
							result = ImGearTIFFCompression.JPEG;
						}
						break;
					case ImGearCompressions.PACKED_BITS:
						result = ImGearTIFFCompression.Packbits;
						break;
					case ImGearCompressions.DEFLATE:
						result = ImGearTIFFCompression.Deflate;
						break;
					default:
						ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION);
						break;
				}

				return result;
			}

			public static string[] CreatePhotoshopExtraChannelsNamesFromDib(ImGearExtraChannelInfo[] extraChannelsInfo, bool alphaPresent)
			{
				int count = extraChannelsInfo == null ? 0 : extraChannelsInfo.Length;

				string[] names = new string[count + (alphaPresent ? 1 : 0)];

				if (alphaPresent)
				{
					names[0] = "Transparency";
				}
				for (int i = 0; i < count; i++)
				{
					names[i + (alphaPresent ? 1 : 0)] = extraChannelsInfo[i].Name;
				}

				return names;
			}

			// Photoshop alpha names are stored as Pascal strings
			public static byte[] CreatePhotoshopExtraChannelsNamesTag(string[] Names)
			{
				if (Names == null)
				{
					return null;
				}

				int size = 0;
				int position = 0;
				foreach (string name in Names)
				{
					size += 1; // length byte
					if (name != null)
					{
						size += name.Length;
					}
				}

				byte[] data = new byte[size];

				char character;

				foreach (string name in Names)
				{
					if (name != null)
					{
						data[position++] = (byte)name.Length;
						foreach (char c in name)
						{
							character = c;
							data[position++] = (byte)character;
						}
					}
					else
					{
						data[position++] = 0;
					}
				}

				return data;
			}

			public static byte[] CreatePhotoshopExtraChannelsInfo(ImGearExtraChannelInfo[] extraChannelsInfo, bool alphaPresent)
			{
				int count = extraChannelsInfo == null ? 0 : extraChannelsInfo.Length;

				// each channel description takes 14 bytes
				byte[] info = new byte[(count + (alphaPresent ? 1 : 0)) * 14];

				if (alphaPresent)
				{
					for (int i = 0; i < 14; i++)
					{
						info[i] = 0;
					}
					// opacity, 100 is fully opaque
					info[11] = 100;
					// the channel is shown with its color
					info[12] = 1;
				}

				for (int i = 0; i < count; i++)
				{
					int channel = alphaPresent ? i + 1 : i;
					short colorSpaceId = 0;
					short opacity = 0;
					byte kind = 0xff;

					ImGearExtraChannelInfo channelInfo = extraChannelsInfo[i];
					if (channelInfo is ImGearColorChannelInfo)
					{
						ImGearColorSpace colorSpace = ((ImGearColorChannelInfo)channelInfo).ColorSpace;
						switch (colorSpace.Value)
						{
							case ImGearColorSpaceIDs.RGB:
								colorSpaceId = 0;
								break;
							case ImGearColorSpaceIDs.CMYK:
								colorSpaceId = 2;
								break;
							case ImGearColorSpaceIDs.LAB:
								colorSpaceId = 7;
								break;
						}

						if (channelInfo is ImGearMaskColorChannelInfo)
						{
							kind = (byte)(((ImGearMaskColorChannelInfo)channelInfo).Mode == ImGearMaskChannelModes.NOASSOC ? 0 : 1);
						}
						else
						{
							kind = 0x02;
						}

						ImGearPixel color = ((ImGearColorChannelInfo)channelInfo).GetColorValueCopy();
						// convert back to Photoshop colors
						if (colorSpaceId == 7)
						{
							color[0] = (int)(short)((ushort)color[0] * 10000 / 0xFFFF);
							for (int c = 1; c <= 2; c++)
							{
								color[c] = (int)(short)((ushort)color[c] - 0x7FFF);
								if (color[c] <= 0)
								{
									color[c] = 0;
								}
								else
								{
									color[c] = (int)(short)((ushort)color[c] * 100 / 255);
								}
							}
						}

						for (int c = 0; c < color.ChannelCount; c++)
						{
							info[channel * 14 + c * 2 + 2] = (byte)(color[c] >> 8);
							info[channel * 14 + c * 2 + 3] = (byte)color[c];
						}

						opacity = (short)((ImGearColorChannelInfo)channelInfo).Opacity;
					}
					else if (channelInfo is ImGearSpotChannelInfo)
					{
						colorSpaceId = (short)(int)((ImGearSpotChannelInfo)channelInfo).VendorID;

						if (channelInfo is ImGearMaskSpotChannelInfo)
						{
							kind = (byte)(((ImGearMaskSpotChannelInfo)channelInfo).Mode == ImGearMaskChannelModes.NOASSOC ? 0 : 1);
						}
						else
						{
							kind = 0x02;
						}

						long colorId = ((ImGearSpotChannelInfo)channelInfo).ColorID;
						for (byte b = 0; b < 6; b++)
						{
							info[channel * 14 + b + 2] = (byte)(colorId >> (8 * (5 - b)));
						}

						opacity = (short)((ImGearSpotChannelInfo)channelInfo).Opacity;
					}
					else
					{
						for (int b = 0; b < 7; b++)
						{
							info[channel * 14 + b + 2] = 0;
						}
					}

					info[channel * 14] = (byte)(colorSpaceId >> 8);
					info[channel * 14 + 1] = (byte)colorSpaceId;
					info[channel * 14 + 10] = (byte)(opacity >> 8);
					info[channel * 14 + 11] = (byte)opacity;
					info[channel * 14 + 12] = kind;
				}

				return info;
			}

			void ValidateClassF(ImGearDIB dib, TiffHeader header)
			{
				if (dib.Width != 1728 && dib.Width != 2048 && dib.Width != 2482)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS, "Invalid image dimention for Class F usage", 0, 0);
					return;
				}
				if (header.PhotoInterp != ImGearPhotoInterpretations.BLACKZERO && header.PhotoInterp != ImGearPhotoInterpretations.WHITEZERO)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS, "Invalid phtometric interpretation for Class F usage", 1, 0);
					return;
				}
				if (header.Compression != ImGearTIFFCompression.GROUP_3)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "Invalid compression for Class F usage", 2, 0);
					return;
				}
				if (dib.ChannelDepths[0] != 1)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS, "Invalid channel depth for Class F usage", 3, 0);
					return;
				}
				if (header.SamplesPerPixel != 1)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid samples per pixel value for Class F usage", 4, 0);
				}
			}

			public void InitMetadata()
			{
				base.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.TIF, (int)ImGearMetadataFormats.TIF);
			}

			public void DeleteTag(ImGearTIFTagIDs Tag)
			{
				ImGearMetadataLeaf leaf = LookUpTag(Tag);
				if (leaf != null)
				{
					base.Metadata.Children.Remove(leaf);
				}
			}

			void SetTag(ImGearTIFTagIDs tag, object data, ImGearNativeDataTypes nativeType)
			{
				ImGearMetadataLeaf leaf = LookUpTag(tag);
				if (leaf != null)
				{
					base.Metadata.Children.Remove(leaf);
				}
				base.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, (int)tag, data, nativeType, true));
			}

			void SetTag(ImGearMetadataLeaf leaf)
			{
				if (!(leaf.NativeType is ImGearNativeDataTypes))
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "NativeType is unknown: " + ((object)leaf.NativeType).GetType().ToString() + ".");
				}
				SetTag((ImGearTIFTagIDs)((ImGearMetadataNode)leaf).Tag, leaf.Data, (ImGearNativeDataTypes)leaf.NativeType);
			}

			// moves the header fields into the metadata
			public void CopyFieldsToMetadata(Codecs.ConversionResult convInfo)
			{
				SetTag(ImGearTIFTagIDs.IMAGE_WIDTH, Width, ImGearNativeDataTypes.UINT32);
				SetTag(ImGearTIFTagIDs.IMAGE_HEIGHT, Height, ImGearNativeDataTypes.UINT32);
				SetTag(ImGearTIFTagIDs.SAMPLES_PER_PIXEL, (short)SamplesPerPixel, ImGearNativeDataTypes.UINT16);
				short[] depths = new short[BitsPerSample.Length];
				for (int i = 0; i < BitsPerSample.Length; i++)
				{
					depths[i] = (short)BitsPerSample[i];
				}
				SetTag(ImGearTIFTagIDs.BITS_PER_SAMPLE, depths, ImGearNativeDataTypes.UINT16);
				if (ExtraSamplesInfo != null)
				{
					SetTag(ImGearTIFTagIDs.EXTRA_SAMPLES, ExtraSamplesInfo, ImGearNativeDataTypes.UINT16);
				}
				SetTag(ImGearTIFTagIDs.PHOTO_INTERP, (short)(int)PhotoInterp, ImGearNativeDataTypes.UINT16);
				SetTag(ImGearTIFTagIDs.FILL_ORDER, (short)(ushort)FillOrder, ImGearNativeDataTypes.UINT16);
				if (SamplesPerPixel > 1)
				{
					SetTag(ImGearTIFTagIDs.PLANAR_CONFIG, (short)(ushort)PlanarConfig, ImGearNativeDataTypes.UINT16);
				}

				SetTag(ImGearTIFTagIDs.COMPRESSION, (short)(int)Compression, ImGearNativeDataTypes.UINT16);
				if (!Tiled)
				{
					SetTag(ImGearTIFTagIDs.STRIP_OFFSETS, StripOffsets, ImGearNativeDataTypes.UINT32);
					SetTag(ImGearTIFTagIDs.STRIP_BYTE_COUNT, StripBytes, ImGearNativeDataTypes.UINT32);
					if (RowsPerStrip <= 65535)
					{
						SetTag(ImGearTIFTagIDs.ROWS_PER_STRIP, (short)RowsPerStrip, ImGearNativeDataTypes.UINT16);
					}
					else
					{
						SetTag(ImGearTIFTagIDs.ROWS_PER_STRIP, RowsPerStrip, ImGearNativeDataTypes.UINT32);
					}
				}
				else
				{
					SetTag(ImGearTIFTagIDs.TILE_OFFSETS, StripOffsets, ImGearNativeDataTypes.UINT32);
					SetTag(ImGearTIFTagIDs.TILE_BYTE_COUNT, StripBytes, ImGearNativeDataTypes.UINT32);
					if (TileWidth <= 65535)
					{
						SetTag(ImGearTIFTagIDs.TILE_WIDTH, (short)TileWidth, ImGearNativeDataTypes.UINT16);
					}
					else
					{
						SetTag(ImGearTIFTagIDs.TILE_WIDTH, TileWidth, ImGearNativeDataTypes.UINT32);
					}
					if (TileHeight <= 65535)
					{
						SetTag(ImGearTIFTagIDs.TILE_HEIGHT, (short)TileHeight, ImGearNativeDataTypes.UINT16);
					}
					else
					{
						SetTag(ImGearTIFTagIDs.TILE_HEIGHT, TileHeight, ImGearNativeDataTypes.UINT32);
					}
				}
				SetTag(ImGearTIFTagIDs.ORIENTATION, (short)(int)Orientation, ImGearNativeDataTypes.UINT16);

				ImGearTIFFResolutionUnit resolutionUnit = ToTiffResolutionUnit(Resolution.Units);
				ImGearRationalInt xResolution = new ImGearRationalInt(Resolution.XNumerator, Resolution.XDenominator);
				ImGearRationalInt yResolution = new ImGearRationalInt(Resolution.YNumerator, Resolution.YDenominator);
				SetTag(ImGearTIFTagIDs.RES_UNIT, (short)(int)resolutionUnit, ImGearNativeDataTypes.UINT16);
				SetTag(ImGearTIFTagIDs.X_RES, xResolution, ImGearNativeDataTypes.RATIONAL_UINT32);
				SetTag(ImGearTIFTagIDs.Y_RES, yResolution, ImGearNativeDataTypes.RATIONAL_UINT32);

				// Remove unsupported tags
				if (Compression != ImGearTIFFCompression.LZW)
				{
					ImGearMetadataLeaf predictor = LookUpTag(ImGearTIFTagIDs.PREDICTOR);
					if (predictor != null)
					{
						base.Metadata.Children.Remove(predictor);
					}
				}

				if (Compression == ImGearTIFFCompression.GROUP_3)
				{
					int t4Options = 0;
					if (Group34Type == TiffGroup34Types.G32D ||
						Group34Type == TiffGroup34Types.G32DP)
					{
						t4Options = 0x01;
					}
					if (SaveClassF)
					{
						t4Options += 4;
					}

					SetTag(ImGearTIFTagIDs.T4_OPTIONS, t4Options, ImGearNativeDataTypes.UINT32);
				}
				else if (Compression == ImGearTIFFCompression.JPEG)
				{
					int[] tableOffsets = new int[SamplesPerPixel];
					ArrayResizer.a(tableOffsets, 0, tableOffsets.Length, 0);
					short[] samplingFactors = new short[] { 2, 1 };
					ArrayResizer.a(samplingFactors, 0, samplingFactors.Length, (short)0);

					SetTag(ImGearTIFTagIDs.JPEG_PROC, 1, ImGearNativeDataTypes.INT16);
					SetTag(ImGearTIFTagIDs.JPEG_Q_TABLES, tableOffsets, ImGearNativeDataTypes.UINT32);
					SetTag(ImGearTIFTagIDs.JPEG_DC_TABLES, tableOffsets, ImGearNativeDataTypes.UINT32);
					SetTag(ImGearTIFTagIDs.JPEG_AC_TABLES, tableOffsets, ImGearNativeDataTypes.UINT32);
					SetTag(ImGearTIFTagIDs.YCBCR_SUBSAMPLING, samplingFactors, ImGearNativeDataTypes.INT16);
					SetTag(ImGearTIFTagIDs.JPEG_INTERCHANGE, 0, ImGearNativeDataTypes.UINT32);
					SetTag(ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN, 0, ImGearNativeDataTypes.UINT32);
				}
				else if (Compression == ImGearTIFFCompression.JPEG_2)
				{
					DeleteTag(ImGearTIFTagIDs.JPEG_PROC);
					DeleteTag(ImGearTIFTagIDs.JPEG_Q_TABLES);
					DeleteTag(ImGearTIFTagIDs.JPEG_DC_TABLES);
					DeleteTag(ImGearTIFTagIDs.JPEG_AC_TABLES);
					DeleteTag(ImGearTIFTagIDs.YCBCR_SUBSAMPLING);
					DeleteTag(ImGearTIFTagIDs.JPEG_INTERCHANGE);
					DeleteTag(ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN);
				}
				else if (Compression == ImGearTIFFCompression.LZW)
				{
					SetTag(ImGearTIFTagIDs.PREDICTOR, (ushort)(int)Predictor, ImGearNativeDataTypes.UINT16);
				}

				DeleteTag(ImGearTIFTagIDs.WHITE_POINT);
				DeleteTag(ImGearTIFTagIDs.PRIMARY_CHROMA);
			}

			public void AddAuxiliaryMetadata(ImGearRasterPage page, int pageNum, int newPageCount, TiffOptions options)
			{
				uint subfileType = 0;
				if (newPageCount > 1)
				{
					subfileType |= 2; // page of a multi-page file
				}

				SetTag(ImGearTIFTagIDs.NEW_SUBFILE_TYPE, (int)subfileType, ImGearNativeDataTypes.UINT32);

				short[] pageNumber;
				if (options.IncludePageNumber)
				{
					pageNumber = new short[2];
					pageNumber[0] = (short)pageNum;
					pageNumber[1] = (short)newPageCount;
					SetTag(ImGearTIFTagIDs.PAGE_NUMBER, pageNumber, ImGearNativeDataTypes.UINT16);
				}

				string software = "ImageGear";
				SetTag(ImGearTIFTagIDs.SOFTWARE, software, ImGearNativeDataTypes.STRING);

				string dateTime = DateTime.Now.ToString();
				SetTag(ImGearTIFTagIDs.DATE_TIME, dateTime, ImGearNativeDataTypes.STRING);

				string artist;
				if (!options.SaveClassF)
				{
					artist = io;
					SetTag(ImGearTIFTagIDs.ARTIST, artist, ImGearNativeDataTypes.STRING);
				}
			}

			public void AddPhotoshopMetadata(ImGearMetadataTree userMetadata)
			{
				ImGearMetadataLeaf resourcesLeaf = null;

				if (userMetadata == null)
				{
					return;
				}

				ImGearMetadataTree resources = null;

				ImGearMetadataTree source = userMetadata.Children.LookUp(ImGearTIFTagIDs.PHOTOSHOP_RESOURCES) as ImGearMetadataTree;
				if (source == null)
				{
					ImGearMetadataTree app13 = userMetadata.Children.LookUp(ImGearJPEGTagIDs.APP13) as ImGearMetadataTree;
					if (app13 != null)
					{
						source = app13.Children.LookUp(ImGearJPEGTagIDs.PHOTOSHOP) as ImGearMetadataTree;
					}
				}

				if (source == null)
				{
					resources = new ImGearMetadataTree(ImGearMetadataFormats.TIF, 34377);
				}
				else
				{
					resources = (ImGearMetadataTree)((ImGearMetadataNode)source).Clone();
				}

				ImGearMetadataTree displayInfo = (ImGearMetadataTree)resources.Children.LookUp(ImGearPHOTOSHOPTagIDs.DISPLAY_INFO);
				if (displayInfo != null)
				{
					resources.Children.Remove(displayInfo);
					((ImGearMetadataNode)displayInfo).SetParent((ImGearMetadataNode)source);
				}

				displayInfo = new ImGearMetadataTree(ImGearMetadataFormats.PS_IRB, 1007, "DisplayInfo");
				displayInfo.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PS_IRB, 1007, PhotoshopExtraChannelsInfo.Length, ImGearNativeDataTypes.UINT16, false, "PhotoshopImageResourceSize"));
				displayInfo.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PS_IRB, 4, PhotoshopExtraChannelsInfo, ImGearNativeDataTypes.RAW_DATA, false));
				resources.Children.Add(displayInfo);

				ImGearMetadataTree alphaNames = (ImGearMetadataTree)resources.Children.LookUp(1006);
				if (alphaNames != null)
				{
					resources.Children.Remove(alphaNames);
					((ImGearMetadataNode)alphaNames).SetParent((ImGearMetadataNode)source);
				}

				alphaNames = new ImGearMetadataTree(ImGearMetadataFormats.PS_IRB, 1006, "AlphaNames");
				byte[] names = CreatePhotoshopExtraChannelsNamesTag(PhotoshopExtraChannelsNames);
				alphaNames.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PS_IRB, 1006, names.Length, ImGearNativeDataTypes.UINT16, false, "PhotoshopImageResourceSize"));
				alphaNames.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PS_IRB, 4, names, ImGearNativeDataTypes.RAW_DATA, false));
				resources.Children.Add(alphaNames);

				ImGearMetadataTree iptc;
				if (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.TIF)
				{
					iptc = (userMetadata.Children.LookUp(ImGearTIFTagIDs.IPTC_NAA) as ImGearMetadataTree);
				}
				else if (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.EXIF)
				{
					iptc = (userMetadata.Children.LookUp(new Enum[] { (ImGearTIFTagIDs)(int)ImGearMetadataFormats.TIF, ImGearTIFTagIDs.IPTC_NAA }) as ImGearMetadataTree);
				}
				else
				{
					iptc = null;
				}

				if (iptc != null)
				{
					// replace the IPTC resource
					resources.Children.Remove(1028);

					ImGearMetadataTree iptcResource = new ImGearMetadataTree(ImGearMetadataFormats.PS_IRB, 1028);
					resources.Children.AddOrdered(iptcResource);

					ImGearMetadataTree iptcCopy = ((ImGearMetadataNode)iptc).Clone() as ImGearMetadataTree;
					((ImGearMetadataNode)iptcCopy).Format = ImGearMetadataFormats.PS_IRB;
					((ImGearMetadataNode)iptcCopy).Tag = 1028;

					iptcResource.Children.Add(iptcCopy);
				}

				ImageResourceCodec.UpdateResolutionMetadata(resources, Resolution);
				byte[] resourceData = ImageResourceCodec.SerializeResources(resources);

				if (resourceData.Length != 0)
				{
					resourcesLeaf = new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 34377, resourceData, ImGearNativeDataTypes.INT8, false);
					if (IsValidData(resourcesLeaf))
					{
						SetTag(resourcesLeaf);
					}
				}
			}

			public void AddUserMetadata(ImGearMetadataHead userMetadataHead, TiffOptions options)
			{
				ImGearMetadataTree userMetadata = (ImGearMetadataTree)userMetadataHead.Child;
				ImGearMetadataLeaf leaf = null;
				if (userMetadata == null)
				{
					return;
				}

				if (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.TIF || ((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.EXIF)
				{
					ImGearMetadataTree ifd = (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.TIF) ? userMetadata : ((((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.EXIF) ? (userMetadata.Children.LookUp(ImGearMetadataFormats.TIF) as ImGearMetadataTree) : null);
					if (ifd != null)
					{
						for (int i = 0; i < ifd.Children.Count; i++)
						{
							ImGearMetadataNode node = ifd.Children[i];
							if (node is ImGearMetadataLeaf)
							{
								leaf = (ImGearMetadataLeaf)node;
							}
							else
							{
								switch (node.Tag)
								{
									case 34377:
										// the image resource block is written separately
										continue;
									case 33723:
										byte[] iptcData = MetadataSerializer.SaveMetadata((ImGearMetadataTree)node);
										leaf = new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 33723, iptcData, ImGearNativeDataTypes.INT8, false);
										break;
									default:
										leaf = null;
										break;
								}
							}

							if (leaf != null &&
								IsValidData(leaf) &&
								((ImGearMetadataNode)leaf).Tag != 322 &&
								((ImGearMetadataNode)leaf).Tag != 323 &&
								((ImGearMetadataNode)leaf).Tag != 325 &&
								((ImGearMetadataNode)leaf).Tag != 324)
							{
								SetTag(leaf);
							}
						}
					}
				}
				else if (((ImGearMetadataNode)userMetadata).Format == ImGearMetadataFormats.JPG)
				{
					// Only copy EXIF from JPEG, because the writer adds its own metadata
					if (options.SaveExistingExif)
					{
						ImGearMetadataTree exif = (userMetadata.Children.LookUp(new Enum[] { ImGearJPEGTagIDs.APP1, (ImGearTIFTagIDs)(int)ImGearMetadataFormats.TIF }) as ImGearMetadataTree);

						if (exif != null)
						{
							for (int i = 0; i < exif.Children.Count; i++)
							{
								ImGearMetadataNode node = exif.Children[i];
								if (node is ImGearMetadataLeaf)
								{
									leaf = (ImGearMetadataLeaf)node;
									if (leaf != null && IsValidData(leaf))
									{
										SetTag(leaf);
									}
								}
							}
						}
					}

					ImGearMetadataTree iptc = userMetadata.Children.LookUp(new Enum[] { ImGearJPEGTagIDs.APP13, ImGearJPEGTagIDs.PHOTOSHOP, ImGearPHOTOSHOPTagIDs.IPTC_NAA, ImGearPHOTOSHOPTagIDs.IPTC_NAA }) as ImGearMetadataTree;
					if (iptc != null)
					{
						byte[] iptcData = MetadataSerializer.SaveMetadata(iptc);
						leaf = new ImGearMetadataLeaf(ImGearMetadataFormats.TIF, 33723, iptcData, ImGearNativeDataTypes.INT8, false);

						if (IsValidData(leaf))
						{
							SetTag(leaf);
						}
					}
				}

				// Exif datasets
				if (options.SaveExif || (options.SaveExistingExif && ExifMetadataHandler.HasExifTags(userMetadataHead)))
				{
					SetTag(ImGearTIFTagIDs.EXIF_IFDPOINTER, 0, ImGearNativeDataTypes.INT32);

					if (options.SaveExistingExif)
					{
						ImGearMetadataTree exifTree = ExifMetadataHandler.GetExifTree(userMetadataHead);
						if (exifTree != null)
						{
							ImGearMetadataTree gps = (exifTree.Children.LookUp(ImGearMetadataFormats.ImGearEXIF_GPS) as ImGearMetadataTree);
							if (gps != null)
							{
								SetTag(ImGearTIFTagIDs.GPSINFOIFDPOINTER, 0, ImGearNativeDataTypes.INT32);
							}
						}
					}
				}
			}

			public static bool IsValidData(ImGearMetadataLeaf leaf)
			{
				if (!(leaf.NativeType is ImGearNativeDataTypes))
				{
					return false;
				}

				bool valid = false;
				switch ((ImGearNativeDataTypes)leaf.NativeType)
				{
					case ImGearNativeDataTypes.UNKNOWN:
					case ImGearNativeDataTypes.INT8:
					case ImGearNativeDataTypes.UINT8:
					case ImGearNativeDataTypes.RAW_DATA:
						if (leaf.Data is byte || leaf.Data is sbyte || leaf.Data is byte[] || leaf.Data is sbyte[])
						{
							valid = true;
						}
						break;
					case ImGearNativeDataTypes.INT16:
					case ImGearNativeDataTypes.UINT16:
						if (leaf.Data is short || leaf.Data is ushort || leaf.Data is short[] || leaf.Data is ushort[])
						{
							valid = true;
						}
						break;
					case ImGearNativeDataTypes.INT32:
					case ImGearNativeDataTypes.UINT32:
						if (leaf.Data is int || leaf.Data is uint || leaf.Data is int[] || leaf.Data is uint[])
						{
							valid = true;
						}
						break;
					case ImGearNativeDataTypes.INT64:
					case ImGearNativeDataTypes.UINT64:
						if (leaf.Data is long || leaf.Data is ulong || leaf.Data is long[] || leaf.Data is ulong[])
						{
							valid = true;
						}
						break;
					case ImGearNativeDataTypes.RATIONAL_INT32:
					case ImGearNativeDataTypes.RATIONAL_UINT32:
						if (leaf.Data is ImGearRationalInt || leaf.Data is ImGearRationalInt[])
						{
							valid = true;
						}
						break;
					case ImGearNativeDataTypes.STRING:
						if (leaf.Data is string)
						{
							valid = true;
						}
						break;
					case ImGearNativeDataTypes.FLOAT:
						if (leaf.Data is float)
						{
							valid = true;
						}
						break;
					case ImGearNativeDataTypes.DOUBLE:
						if (leaf.Data is double)
						{
							valid = true;
						}
						break;
				}

				return valid;
			}

			public void UpdatePixelInfoInMetadata(int tiffStartOffset)
			{
				// strip offsets are relative to the TIFF start
				for (int i = 0; i < StripOffsets.Length; i++)
				{
					StripOffsets[i] -= tiffStartOffset;
				}

				ImGearMetadataLeaf leaf;
				ImGearTIFTagIDs tag;
				if (!Tiled)
				{
					tag = ImGearTIFTagIDs.STRIP_OFFSETS;
				}
				else
				{
					tag = ImGearTIFTagIDs.TILE_OFFSETS;
				}

				// Delete the tags of the other layout
				if (!Tiled)
				{
					DeleteTag(ImGearTIFTagIDs.TILE_OFFSETS);
					DeleteTag(ImGearTIFTagIDs.TILE_BYTE_COUNT);
				}
				else
				{
					DeleteTag(ImGearTIFTagIDs.STRIP_OFFSETS);
					DeleteTag(ImGearTIFTagIDs.STRIP_BYTE_COUNT);
					DeleteTag(ImGearTIFTagIDs.ROWS_PER_STRIP);
				}

				leaf = LookUpTag(tag);
				if (leaf != null && leaf.Data is int[])
				{
					int[] offsets = (int[])leaf.Data;
					StripOffsets.CopyTo(offsets, 0);
				}

				if (!Tiled)
				{
					tag = ImGearTIFTagIDs.STRIP_BYTE_COUNT;
				}
				else
				{
					tag = ImGearTIFTagIDs.TILE_BYTE_COUNT;
				}

				leaf = LookUpTag(tag);
				if (leaf != null && leaf.Data is int[])
				{
					int[] byteCounts = (int[])leaf.Data;
					StripBytes.CopyTo(byteCounts, 0);
				}
			}

			// extends the array by repeating its last value
			uint[] ExtendOffsets(uint[] offsets, int count)
			{
				uint[] result = offsets;
				if (offsets != null && offsets.Length <= count)
				{
					for (int i = offsets.Length; i < count; i++)
					{
						result = (uint[])ArrayResizer.Resize((Array)result, result.Length + 1);
						result[result.Length - 1] = result[result.Length - 2];
					}
				}
				else
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "JPEG table offsets tag value not definrd.");
				}
				return result;
			}

			public void UpdateJPEGTags(JpegFormat.y JpegHeader, long interchange, long interchangeLength)
			{
				SetTag(ImGearTIFTagIDs.JPEG_Q_TABLES, ExtendOffsets(JpegHeader.DQT.QTableOffsets, SamplesPerPixel), ImGearNativeDataTypes.UINT32);
				SetTag(ImGearTIFTagIDs.JPEG_DC_TABLES, ExtendOffsets(JpegHeader.DHT.DCTableOffsets, SamplesPerPixel), ImGearNativeDataTypes.UINT32);
				SetTag(ImGearTIFTagIDs.JPEG_AC_TABLES, ExtendOffsets(JpegHeader.DHT.ACTableOffsets, SamplesPerPixel), ImGearNativeDataTypes.UINT32);

				short[] samplingFactors = new short[2];
				samplingFactors[0] = (short)JpegHeader.SOF.MaxHSampling;
				samplingFactors[1] = (short)JpegHeader.SOF.MaxVSampling;
				SetTag(ImGearTIFTagIDs.YCBCR_SUBSAMPLING, samplingFactors, ImGearNativeDataTypes.INT16);

				SetTag(ImGearTIFTagIDs.JPEG_INTERCHANGE, (int)interchange, ImGearNativeDataTypes.UINT32);
				SetTag(ImGearTIFTagIDs.JPEG_INTERCHANGE_LEN, (int)interchangeLength, ImGearNativeDataTypes.UINT32);
			}

			public override ImGearCompressions CommonCompression
			{
				// maps from TIFF compression to ImageGear compression
				get
				{
					ImGearCompressions result = ImGearCompressions.NONE;
					switch (Compression)
					{
						case ImGearTIFFCompression.Uncompressed:
							result = ImGearCompressions.NONE;
							break;
						case ImGearTIFFCompression.CCITT_1D:
							result = ImGearCompressions.HUFFMAN;
							break;
						case ImGearTIFFCompression.GROUP_3:
							switch (Group34Type)
							{
								case TiffGroup34Types.G32D:
								case TiffGroup34Types.G32DP:
									result = ImGearCompressions.CCITT_G32D;
									break;
								default:
									result = ImGearCompressions.CCITT_G3;
									break;
							}
							break;
						case ImGearTIFFCompression.GROUP_4:
							result = ImGearCompressions.CCITT_G4;
							break;
						case ImGearTIFFCompression.LZW:
							result = ImGearCompressions.LZW;
							break;
						case ImGearTIFFCompression.JPEG:
						case ImGearTIFFCompression.JPEG_2:
							result = ImGearCompressions.JPEG;
							break;
						case ImGearTIFFCompression.Packbits:
							result = ImGearCompressions.PACKED_BITS;
							break;
						case ImGearTIFFCompression.Thunderscan:
							result = ImGearCompressions.PACKED_BITS;
							break;
						case ImGearTIFFCompression.ABIC_BW:
							result = ImGearCompressions.ABIC_BW;
							break;
						case ImGearTIFFCompression.ABIC_GRAY:
							result = ImGearCompressions.ABIC_GRAY;
							break;
						case ImGearTIFFCompression.ABIC_IOCA:
							result = ImGearCompressions.ABIC;
							break;
						case ImGearTIFFCompression.JBIG:
							result = ImGearCompressions.JBIG;
							break;
						case ImGearTIFFCompression.Deflate:
						case ImGearTIFFCompression.DeflateObsolete:
							result = ImGearCompressions.DEFLATE;
							break;
						default:
							result = ImGearCompressions.NONE;
							break;
					}
					return result;
				}
			}

			public TiffHeader()
				: base()
			{
				this.Orientation = ImGearOrientationModes.TOP_LEFT;
			}

			static TiffHeader()
			{
				il = "Oi/GFS, writer v00.06.00P";
				im = "Oi/GFS, writer v00.06.01P";
				io = "1996-2004 DrariVan Co., All rights reserved";
			}
		}

		/// <summary>
		/// Header for a TIFF IFD entry
		/// </summary>
		public partial struct TiffIFDEntry
		{
			// ImageGear native type of the TIFF type
			public ImGearNativeDataTypes NativeType
			{
				get
				{
					return ChangeDataType((TiffDataTypes)(ushort)Type);
				}
			}

			// total size of the values of the entry
			public int ValueSize
			{
				get
				{
					return ImGearNativeDataTypeHelper.GetValueSize(NativeType) * Count;
				}
			}
		}

		/// <summary>
		/// Class representing a TIFF Image File Directory with a header of tags pointing to corresponding data
		/// </summary>
		public partial class TiffIfd
		{
			public long TiffStartOffset
			{
				get
				{
					return ir;
				}
			}

			public TiffIfd()
			{
				ir = 0;
				it = ImGearMetadataFormats.TIF;
			}

			public TiffIfd(int tiffStartOffset)
			{
				ir = tiffStartOffset;
				it = ImGearMetadataFormats.TIF;
			}

			public TiffIfd(int tiffStartOffset, ImGearMetadataFormats metadataFormat)
			{
				ir = tiffStartOffset;
				it = metadataFormat;
			}

			/// <summary>
			/// Offset to the next image file directory
			/// </summary>
			public uint NextIFDOffset
			{
				get
				{
					return iq;
				}
			}

			public int EntryCount
			{
				get
				{
					return ip;
				}
			}

			public void UpdateFromSubIFD(EndianStream stream, int SubIFDNumber)
			{
				TiffIFDEntry tempEntry = LookUpEntry(330);
				if (tempEntry.Tag == 330 && SubIFDNumber > 0)
				{
					SubIFDNumber = SubIFDNumber - 1;
					if (tempEntry.Count > SubIFDNumber)
					{
						uint subIfdOffset = 0;
						if (tempEntry.Count > 1)
						{
							if (stream.CheckLength((long)((uint)(tempEntry.Value + ir + tempEntry.ValueSize))))
							{
								stream.Seek(tempEntry.Value + ir + SubIFDNumber * 4, IGSeekOrigin.BEGIN);
								subIfdOffset = (uint)stream.ReadInt32();
							}
						}
						else
						{
							subIfdOffset = (uint)tempEntry.Value;
						}
						stream.Seek(subIfdOffset + ir, IGSeekOrigin.BEGIN);
						Read(stream);
					}
					else
					{
						ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Control parameter 'SupIFDpath' is invalid.");
					}
				}
			}

			public void RemoveEntry(int IndexEntryToRemove)
			{
				if (IndexEntryToRemove > 0 && IndexEntryToRemove < ip)
				{
					TiffIFDEntry[] tempEntries = new TiffIFDEntry[ip - 1];
					int indexToEntryList = 0;
					for (int i = 0; i < ip; i++)
					{
						if (IndexEntryToRemove != i)
						{
							tempEntries[indexToEntryList].Tag = Entries[i].Tag;
							tempEntries[indexToEntryList].Type = Entries[i].Type;
							tempEntries[indexToEntryList].Count = Entries[i].Count;
							tempEntries[indexToEntryList].Value = Entries[i].Value;
							indexToEntryList = indexToEntryList + 1;
						}
					}
					Entries = tempEntries;
					ip--;
				}
			}

			//reads an IFD
			public void Read(EndianStream stream)
			{
				ip = (ushort)stream.ReadInt16(); //size in entries
				if (ip > c_MaxTagCount) // Obvious stream damage
				{
					ip = 0;
				}
				Entries = new TiffIFDEntry[(int)ip];
				for (int i = 0; i < ip; i++)
				{
					Entries[i].Tag = (ushort)stream.ReadInt16();
					Entries[i].Type = stream.ReadInt16();
					Entries[i].Count = stream.ReadInt32();
					Entries[i].Value = stream.ReadInt32();
					// IPTC data is read as a block of bytes
					if (Entries[i].Tag == 33723)
					{
						Entries[i].Count = Entries[i].ValueSize;
						Entries[i].Type = 1;
					}
					if (Entries[i].Tag == 34310 && Entries[i].Count > 16383)
					{
						Entries[i].Type = 1;
					}
				}
				//check for overflow
				if (stream.CheckLength(stream.Position + 4))
				{
					iq = (uint)stream.ReadInt32();
				}
				else
				{
					iq = 0;
				}
				OffsetAfterIFD = (int)stream.Position;
			}

			//skips an IFD, useful for loading tiff images with large amounts of IFDs
			public static int SkipIFD(EndianStream stream)
			{
				int numEntries = stream.ReadInt16();
				if (numEntries > c_MaxTagCount) // Obvious stream damage
				{
					numEntries = 0;
				}
				int bytesOfEntries = numEntries * 12;
				stream.Seek(bytesOfEntries, IGSeekOrigin.CURRENT);
				int nextIFD = stream.ReadInt32();
				return nextIFD;
			}

			/// <summary>
			/// Assumes that the stream position is at the start of the IFD entries.
			/// Overwrites an existing tag - assumes that the type has NOT changed.
			/// </summary>
			public static int OverwriteTag(EndianStream stream, ImGearTIFTagIDs tag, TiffDataTypes type, int count, object data)
			{
				TiffIFDEntry tempEntry = default(TiffIFDEntry);
				int numEntries = stream.ReadInt16();
				if (numEntries > c_MaxTagCount) // Obvious stream damage
				{
					numEntries = 0;
				}
				bool found = false;

				int i = 0;
				for (; i < numEntries && !found; i++)
				{
					tempEntry.Tag = (ushort)stream.ReadInt16();
					tempEntry.Type = stream.ReadInt16();
					tempEntry.Count = stream.ReadInt32();
					if (tempEntry.Tag == (ushort)(int)tag && tempEntry.Type == (short)(ushort)type && tempEntry.Count == count)
					{
						int value = EncodeInlineValue(type, count, stream.ByteOrder, data);
						stream.WriteInt32(value);
						found = true;
					}
					else
					{
						stream.Seek(4, IGSeekOrigin.CURRENT);
					}
				}

				// put the stream on the next IFD offset
				int bytesToSkip = (numEntries - i) * 12;
				stream.Seek(bytesToSkip, IGSeekOrigin.CURRENT);
				int nextIFD = stream.ReadInt32();
				return nextIFD;
			}

			int GetReadableSize(EndianStream stream, TiffIFDEntry entry, ref int size)
			{
				int requestedSize = size;
				int valueSize = ImGearNativeDataTypeHelper.GetValueSize(ChangeDataType((TiffDataTypes)(ushort)entry.Type));

				int missing = 0;
				int missingValues = 0;
				int missingBytes = 0;

				long position = stream.Position;
				int validSize = size;

				// bytes available from the value offset to the end of the stream
				stream.Seek(0, IGSeekOrigin.END);
				size = (int)(stream.Position - (entry.Value + ir));

				missing = requestedSize - size;

				if (missing > 0)
				{
					missingValues = missing / valueSize + 1;
					missingBytes = missingValues * valueSize;

					validSize = requestedSize - missingBytes;

					ImGearWarning.Warning(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "At least one tif tag value corrupted.");
				}

				stream.Seek(position, IGSeekOrigin.BEGIN);

				return validSize;
			}

			ImGearMetadataFormats GetSubIfdFormat(int tag)
			{
				ImGearMetadataFormats format = it;

				if (format == ImGearMetadataFormats.ImGearEXIF_MAKERNOTE)
				{
					format = MakerNoteParser.IfdFormatTable.GetIfdFormat(format, tag);
				}

				if (format == default(ImGearMetadataFormats))
				{
					format = it;
				}

				return format;
			}

			ImGearMetadataTree ReadSubIfd(EndianStream stream, int tag, int offset)
			{
				ImGearMetadataTree result = null;
				stream.Seek(offset + ir, IGSeekOrigin.BEGIN);
				ImGearMetadataFormats format = GetSubIfdFormat(tag);

				TiffIfd ifd = new TiffIfd(ir, format);
				ifd.Read(stream);
				result = ifd.ReadData(stream);

				if (result != null)
				{
					if (format != default(ImGearMetadataFormats))
					{
						((ImGearMetadataNode)result).Format = format;
					}
					else
					{
						((ImGearMetadataNode)result).Format = default(ImGearMetadataFormats);
					}
				}
				return result;
			}

			/// <summary>
			/// Goes through the filled in IFD entries and converts them to metadata
			/// </summary>
			public ImGearMetadataTree ReadData(EndianStream stream)
			{
				object mainData = null;
				ImGearMetadataTree result = new ImGearMetadataTree(it, (int)it);

				for (int i = 0; i < EntryCount; i++)
				{
					if (Entries[i].Type == 13)
					{
						ImGearMetadataTree subIfd = ReadSubIfd(stream, (int)Entries[i].Tag, Entries[i].Value);
						if (subIfd != null)
						{
							result.Children.Add(subIfd);
						}
					}
					else
					{
						mainData = ReadEntryData(stream, i);

						if (mainData != null)
						{
							result.Children.Add(new ImGearMetadataLeaf(it, (int)Entries[i].Tag, mainData, Entries[i].NativeType, false));
						}
					}
				}

				if (OffsetAfterIFD < stream.Position)
				{
					OffsetAfterIFD = (int)stream.Position;
				}

				return result;
			}

			/// <summary>
			/// Reads the value(s) of the entry.
			/// Values that reach past the end of the stream are read as far as possible.
			/// </summary>
			public object ReadEntryData(EndianStream stream, int index)
			{
				object result = null;
				int tagSize;

				byte[] tempArray = null;
				tagSize = Entries[index].ValueSize;

				// values larger than 4 bytes are stored at an offset from the TIFF start
				if (tagSize > 4)
				{
					if (stream.CheckLength((long)((uint)(Entries[index].Value + ir + tagSize))))
					{
						stream.Seek(Entries[index].Value + ir, IGSeekOrigin.BEGIN);
						tempArray = stream.ReadBytes(tagSize);
						result = DecodeValueBytes((TiffDataTypes)(ushort)Entries[index].Type, Entries[index].Count, stream.ByteOrder, tempArray);
					}
					else if (!stream.CheckLength((long)((uint)(Entries[index].Value + ir + 1))))
					{
						result = null;
					}
					else
					{
						// the value is truncated; read what is available
						int existingTagSize = tagSize;
						int validSize = GetReadableSize(stream, Entries[index], ref tagSize);
						stream.Seek(Entries[index].Value + ir, IGSeekOrigin.BEGIN);

						tempArray = stream.ReadBytes(tagSize);
						if (existingTagSize - tagSize > 0)
						{
							// pad the missing values with zeros
							tempArray = (byte[])ArrayResizer.Resize((Array)tempArray, existingTagSize);
							ArrayResizer.a(tempArray, validSize, existingTagSize - validSize, (byte)0);
						}

						result = DecodeValueBytes((TiffDataTypes)(ushort)Entries[index].Type, Entries[index].Count, stream.ByteOrder, tempArray);
					}
				}
				else
				{
					result = DecodeInlineValue((TiffDataTypes)(ushort)Entries[index].Type, Entries[index].Count, stream.ByteOrder, Entries[index].Value);
				}

				return result;
			}

			public void ReadEXIF(EndianStream stream, uint ExifIFDOffset)
			{
				int originalOffset = (int)stream.Position;
				stream.Seek((long)ExifIFDOffset, IGSeekOrigin.BEGIN);
				ExifMetadataHandler exif = new ExifMetadataHandler();
				exif.ReadIfds(stream);
				stream.Seek(originalOffset, IGSeekOrigin.BEGIN);
			}

			/// <summary>
			/// Returns the entry whose Tag member equals the input argument
			/// </summary>
			/// <param name="Tag">TIFF Tag to search for</param>
			/// <returns>the matching entry, a zero entry if the search failed</returns>
			public TiffIFDEntry LookUpEntry(ushort Tag)
			{
				TiffIFDEntry tempIFDEntry = default(TiffIFDEntry);
				for (int i = 0; i < Entries.Length; i++)
				{
					if (Entries[i].Tag == Tag)
					{
						tempIFDEntry = Entries[i];
						break;
					}
				}
				return tempIFDEntry;
			}

			/// <summary>
			/// Determines if the IFD contains an image page
			/// </summary>
			/// <param name="ifd">IFD of TIFF image to search</param>
			/// <param name="AllowThumbnail">whether thumbnails are accepted</param>
			/// <param name="AllowAlpha">whether masks are accepted</param>
			public bool ContainsImagePage(TiffIfd ifd, bool AllowThumbnail, bool AllowAlpha)
			{
				bool foundImageInfo = false;
				bool foundThumbnail = false;
				bool foundMask = false;
				bool isImagePage = false;

				if (ifd.LookUpEntry(273).Tag != 0 || ifd.LookUpEntry(324).Tag != 0 || ifd.LookUpEntry(513).Tag != 0)
				{
					foundImageInfo = true;
				}
				TiffIFDEntry tempEntry = ifd.LookUpEntry(254);
				if (tempEntry.Tag != 0)
				{
					uint newSubFileType = (uint)tempEntry.Value;
					if ((newSubFileType & 0x01) != 0)
					{
						foundThumbnail = true;
					}
					if ((newSubFileType & 0x04) != 0)
					{
						foundMask = true;
					}
				}
				else
				{
					tempEntry = ifd.LookUpEntry(255);
					if (tempEntry.Tag != 0)
					{
						TiffOldSubFileTypes subFileType = (TiffOldSubFileTypes)(ushort)tempEntry.Value;
						if (subFileType == TiffOldSubFileTypes.Thumbnail)
						{
							foundThumbnail = true;
						}
					}
				}
				if (foundImageInfo && (AllowThumbnail || !foundThumbnail) && (AllowAlpha || !foundMask))
				{
					isImagePage = true;
				}

				return isImagePage;
			}

			// offset after the entry count, the entries and the next IFD offset
			static int GetEndOfEntries(int offset, int entryCount)
			{
				return offset + 2 + entryCount * 12 + 4;
			}

			/// <summary>
			/// Calculates the size of the IFD written from the metadata
			/// </summary>
			/// <param name="metadata"> - the metadata to write</param>
			/// <returns>the size, 2 bytes aligned</returns>
			public static int CalculateSize(ImGearMetadataTree metadata)
			{
				return WriteData(metadata, (EndianStream)null);
			}

			/// <summary>
			/// Writes an IFD from a metadata tree
			/// </summary>
			/// <param name="metadata">The metadata to write</param>
			/// <param name="stream">The stream to write to - if null, only the size is computed</param>
			/// <returns>the size of the IFD including its data</returns>
			public static int WriteData(ImGearMetadataTree metadata, EndianStream stream)
			{
				return WriteData(metadata, stream, 0, 0);
			}

			static int GetStringCount(string str)
			{
				int count = str.Length;
				// terminate it if necessary
				if (count > 0 && str[count - 1] != 0)
				{
					count++;
				}
				return count;
			}

			static int CountEntries(ImGearMetadataTree metadata)
			{
				int entryCount = 0;
				foreach (ImGearMetadataNode metaNode in metadata.Children)
				{
					//we don't write tags with no native type
					if (metaNode is ImGearMetadataLeaf)
					{
						ImGearMetadataLeaf metaLeaf = (ImGearMetadataLeaf)metaNode;
						if ((ImGearNativeDataTypes)metaLeaf.NativeType != ImGearNativeDataTypes.UNKNOWN)
						{
							entryCount++;
						}
					}
				}
				return entryCount;
			}

			/// <summary>
			/// Writes an IFD from a metadata tree, followed by the values that don't fit into the entries.
			/// Values and the IFD size are 2 bytes aligned.
			/// </summary>
			/// <param name="metadata">The metadata to write</param>
			/// <param name="stream">The stream to write to - if null, only the size is computed</param>
			/// <param name="TiffStartOffset">The start of the tiff in the file stream</param>
			/// <param name="NextIFDOffset">The offset of the next IFD - 0 if unset</param>
			/// <returns>the size</returns>
			public static int WriteData(ImGearMetadataTree metadata, EndianStream stream, int TiffStartOffset, int NextIFDOffset)
			{
				if (metadata == null)
				{
					return 0;
				}

				int entryCount = CountEntries(metadata);

				TiffIFDEntry directoryEntry = default(TiffIFDEntry);

				ImGearMetadataLeaf metaLeaf;
				int dataSize;
				TypeMapping typeRecord;

				int curFileOffset = (stream != null ? (int)stream.Position - TiffStartOffset : 0);
				int fileOffsetOfEndOfEntries = GetEndOfEntries(curFileOffset, entryCount);
				IGByteOrder byteOrder = (stream != null ? stream.ByteOrder : IGByteOrder.LITTLE_ENDIAN);

				//Write the IFD entries
				if (stream != null)
				{
					stream.WriteInt16((short)entryCount);
				}

				for (int j = 0; j < metadata.Children.Count; j++)
				{
					if (metadata.Children[j] is ImGearMetadataLeaf)
					{
						metaLeaf = (ImGearMetadataLeaf)metadata.Children[j];

						if ((ImGearNativeDataTypes)metaLeaf.NativeType != ImGearNativeDataTypes.UNKNOWN)
						{
							directoryEntry.Tag = (ushort)((ImGearMetadataNode)metaLeaf).Tag;
							typeRecord = FindTypeMapping((ImGearNativeDataTypes)metaLeaf.NativeType);
							directoryEntry.Type = (short)(ushort)typeRecord.a;

							if (metaLeaf.Data is Array)
							{
								directoryEntry.Count = ((Array)metaLeaf.Data).Length;
							}
							else if (metaLeaf.Data is string)
							{
								directoryEntry.Count = GetStringCount((string)metaLeaf.Data);
							}
							else
							{
								directoryEntry.Count = 1;
							}

							dataSize = directoryEntry.Count * typeRecord.ii;
							if (dataSize > 4) // the value is stored at an offset
							{
								int l = fileOffsetOfEndOfEntries;
								fileOffsetOfEndOfEntries += fileOffsetOfEndOfEntries - ((l >> 1) << 1);

								directoryEntry.Value = fileOffsetOfEndOfEntries;
								fileOffsetOfEndOfEntries += dataSize;
							}
							else // the value is stored in the entry
							{
								directoryEntry.Value = EncodeInlineValue(typeRecord.a, directoryEntry.Count, byteOrder, metaLeaf.Data);
							}

							if (stream != null)
							{
								stream.WriteUInt16(directoryEntry.Tag);
								stream.WriteInt16(directoryEntry.Type);
								stream.WriteInt32(directoryEntry.Count);
								stream.WriteInt32(directoryEntry.Value);
							}
						}
					}
				}

				//write out the next IFD offset
				if (stream != null)
				{
					stream.WriteInt32(NextIFDOffset);
				}

				if (stream != null)
				{
					fileOffsetOfEndOfEntries = GetEndOfEntries(curFileOffset, entryCount);
					for (int k = 0; k < metadata.Children.Count; k++)
					{
						if (!(metadata.Children[k] is ImGearMetadataLeaf))
						{
							continue;
						}
						metaLeaf = (ImGearMetadataLeaf)metadata.Children[k];
						if ((ImGearNativeDataTypes)metaLeaf.NativeType != ImGearNativeDataTypes.UNKNOWN)
						{
							directoryEntry.Tag = (ushort)((ImGearMetadataNode)metaLeaf).Tag;
							typeRecord = FindTypeMapping((ImGearNativeDataTypes)metaLeaf.NativeType);
							directoryEntry.Type = (short)(ushort)typeRecord.a;

							if (metaLeaf.Data is Array)
							{
								directoryEntry.Count = ((Array)metaLeaf.Data).Length;
							}
							else if (metaLeaf.Data is string)
							{
								directoryEntry.Count = GetStringCount((string)metaLeaf.Data);
							}
							else
							{
								directoryEntry.Count = 1;
							}

							dataSize = directoryEntry.Count * typeRecord.ii;
							if (dataSize > 4)
							{
								int jumpTo = fileOffsetOfEndOfEntries;
								if (fileOffsetOfEndOfEntries - ((jumpTo >> 1) << 1) > 0)
								{
									fileOffsetOfEndOfEntries++;
									byte zero = 0;
									stream.WriteByteValue(zero);
								}

								byte[] byteArray = EncodeValueBytes(typeRecord.a, directoryEntry.Count, byteOrder, metaLeaf.Data);
								stream.WriteBytes(byteArray);
								fileOffsetOfEndOfEntries += dataSize;
							}
						}
					}
				}

				// keep the size word aligned
				int sizeMeta = fileOffsetOfEndOfEntries - curFileOffset;
				if (sizeMeta - ((sizeMeta >> 1) << 1) > 0)
				{
					byte zero = 0;
					sizeMeta++;
					if (stream != null)
					{
						stream.WriteByteValue(zero);
					}
				}

				return sizeMeta;
			}
		}

		/// <summary>
		/// Options for TIFF images
		/// </summary>
		public partial class TiffOptions : Codecs.FormatOptions
		{
			public TiffOptions()
			{
				Save70 = true;
				LoadFirstUnknownChannelAsPAlpha = true;
			}
		}

		internal abstract partial class StripCodecFactory
		{
			protected StripCodecFactory()
			{
			}
		}

		internal abstract partial class StripCodec
		{
			protected StripCodec()
			{
			}
		}

		internal abstract partial class TileCodecFactory
		{
			protected TileCodecFactory()
			{
			}
		}

		internal abstract partial class TileCodec
		{
			protected TileCodec()
			{
			}
		}

		/// <summary>
		/// Writes uncompressed rows.
		/// </summary>
		public class UncompressedRowEncoder : Codecs.RowEncoder
		{
			public UncompressedRowEncoder()
			{
			}

			//Writes a row to a TIFF file
			public override void EncodeAndWriteRow(EndianStream stream, byte[] buffer, int offset, int length)
			{
				stream.Write(buffer, offset, length);
			}

			//Writes a row to a TIFF file
			public override void EncodeAndWriteRow(EndianStream stream, short[] buffer, int offset, int length)
			{
				stream.WriteInt16Array(buffer, offset, length);
			}
		}
	}
}
