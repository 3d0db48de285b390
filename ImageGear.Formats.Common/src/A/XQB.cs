/*
 * Handles the TIFF format. It tests stream headers and existing metadata, turns registered control
 * parameters into QQB option objects, and decodes whole pages or single tiles through strip codecs
 * chosen by the page's compression. Static tables, built once, map field-type ids to native data
 * types in both directions. The static helpers convert tag values between packed bytes and typed
 * objects in either byte order. A page goes through JO, which reuses supplied metadata or scans
 * from the stream start and builds an NQB through SAB, then through LO, which picks a codec and
 * hands it to YAB; NO narrows the page's ZG array to one tile around an LO call.
 */
namespace A
{
#region Using Directives

using System;
using System.IO;
using System.Collections;
using System.Text;

using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

#endregion

internal partial class XQB : BAB
{
#region TIFF stuff
	/// <summary>
	/// Both bytes of each marker are equal, so the short value is the same in either byte order; BO
	/// relies on this when it reads the header with the fixed order UL.A.
	/// </summary>
	private const short IntelByteOrder = 0x4949;
	private const short MotorolaByteOrder = 0x4D4D;
	private const short DefaultByteOrder = 0x4D4D;

	//Field types in declaration order
	static private XQB.BQB[] _fieldTypes;

	//Field types sorted by field ID and by data type
	static private XQB.BQB[] _fieldTypesById;
	/// <summary>
	/// Every data type in the table is distinct, as is every field id, so a binary search on either
	/// sorted copy has at most one match.
	/// </summary>
	static private XQB.BQB[] _fieldTypesByDataType;

	//And a sorted list of recognized metadata tags
	static private ImGearTIFTagIDs[] _metadataTags;

	/// <summary>
	/// Runs once before the class is first used, so every lookup sees sorted tables. The id-sorted
	/// and type-sorted arrays are copies, which leaves _fieldTypes in declaration order for the
	/// linear scans in FindDataTypeFromFieldID and FindFieldTypeForDataType.
	/// </summary>
	static XQB()
	{
		//Hard code the field type table:
		XQB.BQB[] aFieldTypes = new XQB.BQB[] {
			new XQB.BQB( XQB.EQB.A, ImGearNativeDataTypes.SignedByte, 1 ),
			new XQB.BQB( XQB.EQB.B, ImGearNativeDataTypes.UnsignedByte, 1 ),
			new XQB.BQB( XQB.EQB.C, ImGearNativeDataTypes.SignedShort, 2 ),
			new XQB.BQB( XQB.EQB.D, ImGearNativeDataTypes.SignedInt, 4 ),
			new XQB.BQB( XQB.EQB.E, ImGearNativeDataTypes.SignedIntRational, 8 ),
			new XQB.BQB( XQB.EQB.F, ImGearNativeDataTypes.UnsignedAnsiString, 1 ),
			new XQB.BQB( XQB.EQB.H, ImGearNativeDataTypes.UnsignedShort, 2 ),
			new XQB.BQB( XQB.EQB.I, ImGearNativeDataTypes.UnsignedInt, 4 ),
			new XQB.BQB( XQB.EQB.J, ImGearNativeDataTypes.UnsignedIntRational, 8 ),
			new XQB.BQB( XQB.EQB.K, ImGearNativeDataTypes.Float, 4 ),
			new XQB.BQB( XQB.EQB.L, ImGearNativeDataTypes.Double, 8 ),
			new XQB.BQB( XQB.EQB.G, ImGearNativeDataTypes.UnicodeString, 1 )
		};
		_fieldTypes = aFieldTypes;

		_fieldTypesById = null;
		_fieldTypesByDataType = null;

		// Also hard code a list of recognized metadata tags
		ImGearTIFTagIDs[] aMetaTags = new ImGearTIFTagIDs[] 
		{
			ImGearTIFTagIDs.DocumentName,
			ImGearTIFTagIDs.ImageDescription,
			ImGearTIFTagIDs.Make,
			ImGearTIFTagIDs.Model,
			ImGearTIFTagIDs.PageName,
			ImGearTIFTagIDs.Software,
			ImGearTIFTagIDs.DateTime,
			ImGearTIFTagIDs.Artist,
			ImGearTIFTagIDs.HostComputer,
			ImGearTIFTagIDs.TargetPrinter,
			ImGearTIFTagIDs.Copyright,
			ImGearTIFTagIDs.XMP,
			ImGearTIFTagIDs.IPTC,
			ImGearTIFTagIDs.Photoshop,
			ImGearTIFTagIDs.ExifIFDOffset,
			ImGearTIFTagIDs.PrivateData
		};
		_metadataTags = aMetaTags;
		// Array.Sort orders the enum values by their underlying numbers.
		Array.Sort( _metadataTags );
		//create a duplicate list of the field types and sort on field ID
		_fieldTypesById = new XQB.BQB[_fieldTypes.Length];
		Array.Copy( _fieldTypes, _fieldTypesById, _fieldTypes.Length );
		// This must use comparer D, the one FindFieldTypeById passes to BinarySearch; sorting and
		// searching with different comparers would make lookups miss.
		Array.Sort( _fieldTypesById, XQB.BQB.D );
		//and on data type
		_fieldTypesByDataType = new XQB.BQB[_fieldTypes.Length];
		Array.Copy( _fieldTypes, _fieldTypesByDataType, _fieldTypes.Length );
		// Sorted with comparer E, the same comparer FindFieldTypeByDataType searches with.
		Array.Sort( _fieldTypesByDataType, XQB.BQB.E );
	}

	private ArrayList _stripCodecs = new ArrayList();
	private ArrayList _additionalCodecs = new ArrayList();

	/// <summary>
	/// The order matters. NP registers the parameters that HO later reads by name, and strip codecs
	/// are registered in a fixed order, so when two entries report the same codec type,
	/// CreateStripCodec uses the earlier one.
	/// </summary>
	public XQB()
	{
		AP();
		NP();

		RegisterStripCodec( new YQB() );
		RegisterStripCodec( new OVB() );
		RegisterStripCodec( new ATB() );
		RegisterStripCodec( new YWB() );
		RegisterStripCodec( new HVB() );

		ICB( new ZQB() );
		ICB( new PVB() );
		ICB( new ZWB() );
		ICB( new BTB() );
		ICB( new IVB() );
	}

	private static XQB.BQB FindFieldTypeById( XQB.EQB fieldId )
	{
		XQB.BQB result = null;
		// The probe carries the field id being searched for; its other arguments are placeholders.
		// A negative BinarySearch result means no entry matched, which leaves result null.
		XQB.BQB tmp = new XQB.BQB( fieldId, ImGearNativeDataTypes.UnsignedAnsiString, 0 );
		int found = Array.BinarySearch( _fieldTypesById, tmp, XQB.BQB.D );
		if(found >= 0)
		{
			result = _fieldTypesById[ found ];
		}
		return result;
	}

	private static XQB.BQB FindFieldTypeByDataType( ImGearNativeDataTypes dataType )
	{
		XQB.BQB result = null;
		// Same pattern keyed on the data type; the probe's field id and size are placeholders.
		XQB.BQB tmp = new XQB.BQB( XQB.EQB.G, dataType, 0 );
		int found = Array.BinarySearch( _fieldTypesByDataType, tmp, XQB.BQB.E );
		if(found >= 0)
		{
			result = _fieldTypesByDataType[ found ];
		}
		return result;
	}

	private static ImGearNativeDataTypes FindDataTypeFromFieldID( XQB.EQB fieldId )
	{
		// The zero value of the enum is returned when no entry has this id.
		ImGearNativeDataTypes result = (ImGearNativeDataTypes)0;
		foreach( XQB.BQB FieldDetail in _fieldTypes )
		{
			if( FieldDetail.A == fieldId )
			{
				result = FieldDetail.B;
				break;
			}
		}
		return result;
	}

	//Computes the strip or tile layout for the given size
	//Returns true if tiled or striped
	private static bool ComputeStripLayout( XQB.QQB options,
		int           width,
		int           height,
		out int       countX,
		out int       countY
		)
	{
		// For any mode other than Tiled or Striped, this returns false with countX = width and
		// countY = height and leaves options untouched. QQB is a reference type, so the values
		// written into options reach the caller.
		bool isLaidOut = false;

		countY = height;
		countX = width;

		if( options.CB == ImGearStripModes.Tiled )
		{
			isLaidOut = true;
			// Normal number of tiles, padded
			if( options.MB == 0 )
				options.MB = 1;
			// Ceiling division: width 100 with MB 64 gives 99/64+1 = 2. A zero MB was first
			// replaced by 1 so the division cannot fault. Width 0 gives -1/64+1 = 1, because
			// integer division truncates toward zero.
			options.OB = ( width - 1 ) / options.MB + 1;

			// V. important bit, save the number padded away
			if( options.NB == 0 )
				options.NB = 1;
			options.PB = ( height - 1 ) / options.NB + 1;

			// Ideally one tile per field, but there may well not be. Export these variables in case a caller needs them
			countY = options.PB;
			countX = options.OB;
		}
		else if( options.CB == ImGearStripModes.Striped )
		{
			isLaidOut = true;
			if( options.OB == 0 )
				options.OB = 1;
			// The reverse of the tiled case: OB is the input count and MB is derived from it. For
			// example, width 100 with OB 3 gives 99/3+1 = 34.
			options.MB = ( width - 1 ) / options.OB + 1;

			if( options.PB == 0 )
				options.PB = 1;
			options.NB = ( height - 1 ) / options.PB + 1;

			// Ideally one strip per field, but there may well not be. Export these variables in case a caller needs them
			countY = options.PB;
			countX = options.OB;
		}
		return isLaidOut;
	}

	private static XQB.BQB FindFieldTypeForDataType( ImGearNativeDataTypes dataType )
	{
		// Linear scan in declaration order that returns the first entry with this data type, or
		// null. Because data types are unique, it agrees with FindFieldTypeByDataType.
		XQB.BQB result = null;
		foreach( XQB.BQB FieldDetail in _fieldTypes )
		{
			if( FieldDetail.B == dataType )
			{
				result = FieldDetail;
				break;
			}
		}
		return result;
	}

	private static object GetFieldDataByCount( XQB.EQB fieldType, int count, UL byteOrder, int value )
	{
		object oRetVal = null;
		// A count above one means the int holds several packed items. The int is turned into bytes
		// in byteOrder and decoded by the byte[] overload.
		if(count > 1)
		{
			byte[] tmpBytes = WL.P( value, byteOrder );
			oRetVal = GetFieldDataByCount( fieldType, count, byteOrder, tmpBytes );
		}
		else
		{
			switch(fieldType)
			{
				// Per the static table, E and J are the rational types and L is Double. These need
				// eight bytes and cannot come from one int, so the result stays null and the check
				// below throws InvalidTiffTag.
				case XQB.EQB.E:
				case XQB.EQB.J:
				case XQB.EQB.L:
					break;

				case XQB.EQB.B:
					// With UL.A the item is in the low byte; otherwise it is in the top byte. For
					// example, 0x12000000 gives (byte)0x12 = 18 and the string "18". Type B is the
					// only single-item case that returns a string.
					if(byteOrder == UL.A)
					{
						oRetVal = Convert.ToString( (byte)value );
					}
					else
					{
						oRetVal = Convert.ToString( (byte)(value >> 24) );
					}
					break;

				case XQB.EQB.C:
				case XQB.EQB.H:
					if(byteOrder == UL.A)
					{
						oRetVal = (short)value;
					}
					else
					{
						// For two-byte items, the top 16 bits hold the item when the order is not
						// UL.A.
						oRetVal = (short)(value >> 16);
					}
					break;

				case XQB.EQB.D:
				case XQB.EQB.I:
					oRetVal = value;
					break;

				case XQB.EQB.K:
					// A numeric conversion of the integer, not a reinterpretation of its bits.
					oRetVal = (float)value;
					break;

				default:
					if(byteOrder == UL.A)
					{
						oRetVal = (byte)value;
					}
					else
					{
						oRetVal = (byte)(value >> 24);
					}
					break;
			}
		}
		if(oRetVal == null)
		{
			ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag );
		}
		return oRetVal;
	}

	private static object GetFieldDataByCount( XQB.EQB fieldType, int count, UL byteOrder, byte[] data )
	{
		object retVal = null;
		double[] DoubleVals = null;
		switch(fieldType)
		{
			case XQB.EQB.B:
				retVal = VS.F( count, data, 0 );
				break;

			case XQB.EQB.C:
			case XQB.EQB.H:
				// Clamping count to the whole items available keeps the decode inside data. For
				// example, 5 bytes with count 3 yields 2 shorts.
				count = Math.Min(count, data.Length / 2);
				retVal = global::A.DAB.C( count, data, 0, byteOrder );
				break;

			case XQB.EQB.D:
			case XQB.EQB.I:
				count = Math.Min(count, data.Length / 4);
				retVal = global::A.DAB.E( count, data, 0, byteOrder );
				break;

			case XQB.EQB.E:
			case XQB.EQB.J:
				count = Math.Min(count, data.Length / 8);
				ImGearRationalInt[] RatVals = global::A.DAB.I( count, data, 0, byteOrder );
				// A single rational, float or double is unwrapped to a scalar. The short and int
				// cases return whatever DAB gives for the count.
				if(count == 1)
				{
					retVal = RatVals[0];
				}
				else
				{
					retVal = RatVals;
				}
				break;

			case XQB.EQB.K:
				count = Math.Min(count, data.Length / 4);
				float[] FloatVals = global::A.DAB.G( count, data, 0 );
				if(count == 1)
				{
					retVal = FloatVals[0];
				}
				else
				{
					retVal = FloatVals;
				}
				break;

			case XQB.EQB.L:
				count = Math.Min(count, data.Length / 8);
				DoubleVals = global::A.DAB.H( count, data, 0 );
				if(count == 1)
				{
					retVal = DoubleVals[0];
				}
				else
				{
					retVal = DoubleVals;
				}
				break;

			default:
				// Byte-like types keep the buffer. It goes through DAB.K with count only when its
				// length differs from count.
				if(count != data.Length)
				{
					data = (byte[])global::A.DAB.K( data, count );
				}
				retVal = data;
				break;
		}
		if(retVal == null)
		{
			ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag );
		}
		return retVal;
	}

	private static int GetFieldItemCount( XQB.EQB fieldType, int count, UL byteOrder, object value )
	{
		// Builds the four-byte value word as an int rather than counting anything. Arrays, strings
		// and counts above one contribute the first four packed bytes, read in byteOrder. Scalars
		// are shifted into the top bytes when the order is not UL.A, mirroring the shifts
		// GetFieldDataByCount undoes.
		int i = 0;
		if(count > 1 || value is System.Array || value is string)
		{
			byte[] tmpBytes = PackFieldData( fieldType, count, byteOrder, value );
			// The packed bytes must fit in four. A shorter buffer is padded with zeros, and a
			// longer one makes CopyTo throw ArgumentException.
			byte[] fourBytes = new byte[4];
			tmpBytes.CopyTo(fourBytes, 0);
			i = WL.G(fourBytes, 0, byteOrder);
		} 
		else if(value is byte)
		{
			if(byteOrder == UL.A)
			{
				i = (byte)value;
			}
			else
			{
				i = ((int)((byte)value) << 24);
			}
		}
		else if(value is sbyte)
		{
			if(byteOrder == UL.A)
			{
				i = (sbyte)value;
			}
			else
			{
				i = ((int)(sbyte)value << 24);
			}
		}
		else if(value is ushort)
		{
			if(byteOrder == UL.A)
			{
				i = (ushort)value;
			}
			else
			{
				i = ((int)((ushort)value) << 16);
			}
		}
		else if(value is short)
		{
			if(byteOrder == UL.A)
			{
				i = (short)value;
			}
			else
			{
				i = ((int)((short)value) << 16);
			}
		}
		else if(value is uint)
		{
			i = (int)((uint)value);
		}
		else if(value is int)
		{
			i = (int)value;
		}
		else if(value is ImGearRationalInt)
		{
			// Rationals, and doubles below, need eight bytes, which cannot fit in the int, so they
			// raise InvalidTiffTag.
			ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag );
		}
		else if(value is float)
		{
			i = (int)(float)value;
		}
		else if(value is double)
		{
			ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag );
		}
		else
		{
			ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag,
				QYB.B(1898) + value.GetType().ToString() + QYB.B(1945) );
		}
		return i;
	}

	private static byte[] PackFieldData( XQB.EQB fieldType, int count, UL byteOrder, object value )
	{
		// Picks the encoding from the runtime type of value, not from fieldType. Array byte sizes
		// come from count: count 3 of ushort[] asks DAB.A for 6 bytes, and each rational takes 8.
		byte[] retVal = null;
		if(value is ImGearRationalInt)
		{
			retVal = new byte[8];
			WL.O( (ImGearRationalInt)value, retVal, 0, byteOrder );
		}
		else if(value is double)
		{
			retVal = new byte[8];
			WL.O( (double)value, retVal, 0 );
		}
		else if(value is byte[])
		{
			// The caller's array itself is returned, not a copy, so later writes to it change the
			// packed data.
			retVal = (byte[])value;
		}
		else if(value is sbyte[])
		{
			retVal = new byte[count];
			((sbyte[])value).CopyTo(retVal, 0);
		}
		else if(value is string)
		{
			string str = (string)value;
			// Strings are written NUL-terminated: "ab" becomes "ab\0", an empty string becomes a
			// single "\0", and a string already ending in NUL is left as is.
			if(str.Length == 0 || str[str.Length - 1] != '\0')
			{
				str += '\0';
			}
			retVal = VS.A(str);
		}
		else if(value is ushort[])
		{
			retVal = global::A.DAB.A( count * 2, (ushort[])value, 0, byteOrder );
		}
		else if(value is short[])
		{
			retVal = global::A.DAB.A( count * 2, (short[])value, 0, byteOrder );
		}
		else if(value is uint[])
		{
			retVal = global::A.DAB.A( count * 4, (uint[])value, 0, byteOrder );
		}
		else if(value is int[])
		{
			retVal = global::A.DAB.A( count * 4, (int[])value, 0, byteOrder );
		}
		else if(value is ImGearRationalInt[])
		{
			retVal = global::A.DAB.A( count * 4 * 2, (ImGearRationalInt[])value, 0, byteOrder );
		}
		else if(value is float[])
		{
			retVal = global::A.DAB.A( count * 4, (float[])value, 0, byteOrder );
		}
		else if(value is double[])
		{
			retVal = global::A.DAB.A( count * 8, (double[])value, 0, byteOrder );
		}
		else
		{
			ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag,
				QYB.B(1898) + value.GetType().ToString() + QYB.B(1945) );
		}
		return retVal;
	}

	/// <summary>
	/// Other types, such as ushort, uint or arrays, return 0, so a stored zero and an unhandled
	/// type look the same.
	/// </summary>
	static public int JAB(object value)
	{
		// For any short/byte/int tag, return it
		if(value is short)
		{
			return (short)value;
		}
		else if(value is int)
		{
			return (int)value;
		}
		else if(value is byte)
		{
			return ((byte)value);
		}
		return 0;
	}

	static public uint KAB(object value)
	{
		// For a short/int tag, return it unsigned
		if(value is short)
		{
			// The short is reinterpreted through ushort, so -1 becomes 65535 rather than
			// 4294967295.
			return ((ushort)((short)value));
		}
		else if(value is int)
		{
			return ((uint)((int)value));
		}
		return (uint)0;
	}

	//Returns a copy of the value as an int array
	public static int[] LAB(object value)
	{
		// Single values become one-element arrays, and int arrays are cloned, so the caller never
		// shares the tag's storage. Any type other than short, int, short[] or int[] returns null.
		int[] buf = null;
		//Possibly only a single entry, point array to that
		if(value is short)
		{
			int[] tbytes = new int[1];
			tbytes[0] = (short)value;
			buf = tbytes;
		}
		else if(value is int)
		{
			int[] tbytes = new int[1];
			tbytes[0] = (int)value;
			buf = tbytes;
		}
		else if(value is short[])
		{
			short[] X = (short[])value;
			int E, F = X.GetLength(0);
			buf = new int[F];
			for(E = 0; E < F; E++)
			{
				buf[E] = X[E];
			}
		}
		else if(value is int[])
		{
			int[] Y = (int[])value;
			buf = (int[])Y.Clone();
		}
		return buf;
	}

	//Returns a copy of the value as a short array
	static public short[] MAB(object value)
	{
		// Bytes widen without sign, so 200 stays 200. Types other than short, short[], byte and
		// byte[] return null.
		short[] buf = null;
		short[]	X;
		byte[]	Z;
		int	Y;

		// The value can be a short or short[] or a byte, byte[]
		if(value is short)
		{
			short[] tbytes = new short[1];
			tbytes[0] = (short)value;
			buf = tbytes;
		}
		else if(value is short[])
		{
			X = (short[])value;
			buf = (short[])X.Clone();
		}
		else if(value is byte)
		{
			short[] tbytes = new short[1];
			tbytes[0] = (byte)value;
			buf = tbytes;
		}
		else if ( value is byte[] )
		{
			Z = (byte[]) value;
			buf = new short[Z.Length];
			for ( Y = 0; Y < buf.Length; Y++ )
			{
				buf[Y] = Z[Y];
			}
		}
		return buf;
	}

	// strip codec lookup
	private XQB.SQB CreateStripCodec( XQB.StripCodecType codecType, ImGearDIB dib, XQB.NQB page, KF stream, MQ decompressor )
	{
		// Entries are checked in registration order. The first whose B equals codecType has its A
		// called with the page's arguments, and that result is returned.
		foreach( object elem in _stripCodecs )
		{
			XQB.RQB sditem = elem as XQB.RQB;
			if(sditem != null && sditem.B == codecType)
			{
				return sditem.A( dib, page, stream, decompressor );
			}
		}
		// No registered entry matches, so UnsupportedFeature is raised with the codec type in the
		// message.
		ImGearException.ThrowError( ImGearErrorCodes.UnsupportedFeature,
			QYB.B(1948) + codecType.ToString() + QYB.B(1945) );
		return null;
	}

	internal void RegisterStripCodec( XQB.RQB codec )
	{
		_stripCodecs.Add( codec );
	}
#endregion

#region Old TIFF API
	public override bool BO( KF stream )
	{
		ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag, QYB.B(2007) );
		return false;
	}
	public override bool BO( KF stream, ref UZ components )
	{
		bool retVal = false;
		// A TIFF metadata tree already in components is accepted without reading the stream.
		if( null != components.A )
		{
			if( components.A.Child is ImGearMetadataTree
			    && ((ImGearMetadataNode)components.A).Format == ImGearMetadataFormats.TIFF )
			{
				retVal = true;
			}
		}
		if(retVal == false)
		{
			byte[] headerBuf = new byte[2];
			// WB must deliver both bytes, they must form one of the two order markers, and the
			// value from stream.UB() must then differ from excludedMarker.
			int bytesRead = stream.WB( headerBuf, 0, 2 );
			if(bytesRead == 2)
			{
				short endianBOM = WL.C( headerBuf, 0, UL.A );
				if( endianBOM == IntelByteOrder || endianBOM == MotorolaByteOrder )
				{
					byte excludedMarker = 0xBC;
					if( stream.UB() != excludedMarker )
					{
						retVal = true;
					}
				}
			}
		}
		return retVal;
	}
	public override int ON( KF stream, TZ options )
	{
		XQB.MQB TmpPd = new XQB.MQB();
		XQB.QQB MyOpts = options as XQB.QQB;
		bool loadFlag = false;
		if( MyOpts != null )
		{
			loadFlag = MyOpts.UB;
		}
		// Parsing starts from offset 0 whatever the stream's position was.
		stream.SB( 0L, DZ.A );
		TmpPd.P( stream, true, loadFlag );
		TmpPd.Q();
		// L is the same value JO checks page numbers against.
		return TmpPd.L;
	}
	private void AP()
	{
		this.A = ImGearFormats.TIFF;

		B = QYB.B( 2159 );
		C = QYB.B( 2168 );
		D = QYB.B( 2217 );

		F = QYB.B( 2242 );
	}
#endregion
#region Control Parameter API
	private void NP()
	{
		// Each key passed to G.B here is read back by GetByName in HO, with a cast to the
		// default's type. Adding a parameter or changing a default's type must be matched there.
		// Note that 32 << 10 is the int 32768.
		G.B(new ImGearControlParameter( QYB.B(2263), false ));
		G.B(new ImGearControlParameter( QYB.B(2282), ImGearFillOrder.HighOrderLeft ));
		G.B(new ImGearControlParameter( QYB.B(2301), ImGearPhotoInterpretations.WhiteIsZero ));
		G.B(new ImGearControlParameter( QYB.B(2324), true ));
		G.B(new ImGearControlParameter( QYB.B(2359), ImGearStripModes.Untiled ));
		G.B(new ImGearControlParameter( QYB.B(2378), 32 << 10 ));
		G.B(new ImGearControlParameter( QYB.B(2409), 1 ));
		G.B(new ImGearControlParameter( QYB.B(2430), ImGearCompressions.None ));
		G.B(new ImGearControlParameter( QYB.B(2467), 10 ));
		G.B(new ImGearControlParameter( QYB.B(2488), 10 ));
		G.B(new ImGearControlParameter( QYB.B(2509), 64 ));
		G.B(new ImGearControlParameter( QYB.B(2528), 64 ));
		G.B(new ImGearControlParameter( QYB.B(2549), false ));
		G.B(new ImGearControlParameter( QYB.B(2578), false ));
		G.B(new ImGearControlParameter( QYB.B(2599), "" ));
		G.B(new ImGearControlParameter( QYB.B(2620), false ));
		G.B(new ImGearControlParameter( QYB.B(2641), true ));
		G.B(new ImGearControlParameter( QYB.B(157), false ));
		G.B(new ImGearControlParameter( QYB.B(190), true ));
		G.B(new ImGearControlParameter( QYB.B(2654), true ));
		G.B(new ImGearControlParameter( QYB.B(2717), ImGearTIFFBitonalPaletteMode.LEGACY ));
		G.B(new ImGearControlParameter( QYB.B(2754), false ));
	}
	public override TZ HO()
	{	
		// A fresh QQB is built on each call, so a page keeps the options it was loaded with even
		// if parameters change later.
		XQB.QQB MyOpts = new XQB.QQB();
		
		MyOpts.Y = (bool)G.GetByName(QYB.B(2263)).Value;
		MyOpts.Z = (ImGearFillOrder)G.GetByName( QYB.B(2282) ).Value;
		MyOpts.AB = (ImGearPhotoInterpretations)G.GetByName(QYB.B(2301)).Value;
		MyOpts.BB = (bool)G.GetByName(QYB.B(2324)).Value;
		MyOpts.CB = (ImGearStripModes)G.GetByName(QYB.B(2359)).Value;
		MyOpts.EB = (int)G.GetByName(QYB.B(2409)).Value;
		MyOpts.DB = (int)G.GetByName(QYB.B(2378)).Value;
		MyOpts.FB = (ImGearCompressions)G.GetByName(QYB.B(2430)).Value;
		MyOpts.MB = (int)G.GetByName(QYB.B(2467)).Value;
		MyOpts.PB = (int)G.GetByName(QYB.B(2528)).Value;
		MyOpts.NB = (int)G.GetByName(QYB.B(2488)).Value;
		MyOpts.OB = (int)G.GetByName(QYB.B(2509)).Value;
		MyOpts.HB = (bool)G.GetByName(QYB.B(2549)).Value;
		MyOpts.IB = (bool)G.GetByName(QYB.B(2578)).Value;
		MyOpts.RB = (string)G.GetByName(QYB.B(2599)).Value;
		MyOpts.JB = (bool)G.GetByName(QYB.B(2620)).Value;
		MyOpts.KB = (bool)G.GetByName(QYB.B(2641)).Value;
		MyOpts.P = (bool)G.GetByName(QYB.B(157)).Value;

		MyOpts.Q= (bool)G.GetByName(QYB.B( 190 ) ).Value;
		MyOpts.SB = (bool)G.GetByName(QYB.B( 2654 ) ).Value;

		MyOpts.TB = (ImGearTIFFBitonalPaletteMode)this.G.GetByName( QYB.B( 2717 ) ).Value;
		MyOpts.UB = (bool)G.GetByName(QYB.B( 2754 ) ).Value;

		return MyOpts;
	}
#endregion
#region New Load API
	public override ImGearMetadataHead XN(KF stream, ImGearLoadOptions loadOptions)
	{
		// The position from PB is passed back to SB after loading, so the call leaves the stream
		// where the caller had it.
		long startPos = stream.PB;
		AAB MD = UO( stream, true, HO() );
		ImGearMetadataHead retVal = new ImGearMetadataHead( ImGearMetadataFormats.TIFF );
		retVal.Child = (ImGearMetadataNode)MD.N;
		stream.SB( startPos, DZ.A );
		return retVal;
	}
	public override AAB UO(KF stream, bool metadataOnly, TZ options)
	{
		XQB.MQB PD = new XQB.MQB();
		// Only UB reaches the parser; with null options or another TZ type, false is passed.
		bool LdMetadataOnlyFlags = false;
		XQB.QQB CurOpts = options as XQB.QQB;

		if( CurOpts != null )
		{
			LdMetadataOnlyFlags = CurOpts.UB;
		}

		PD.P( stream, true, LdMetadataOnlyFlags );
		PD.Q();
		return PD;
	}

	private bool IsReducedResolutionImage( ImGearMetadataTree tree )
	{
		bool retVal = false;
		// NewSubfileType takes precedence, and bit 0 set marks the image: 5 counts, 4 does not.
		// The older SubfileType is checked only when NewSubfileType is absent, and only counts
		// when stored as a short equal to 2.
		ImGearMetadataLeaf leaf = tree.Children.L( ImGearTIFTagIDs.NewSubfileType );
		if( leaf != null )
		{
			int subfileType = JAB( leaf.Data );
			retVal = (subfileType & 1) == 1;
		}
		else
		{
			leaf = tree.Children.L( ImGearTIFTagIDs.SubfileType );
			if( leaf != null && leaf.Data is short )
			{
				retVal = JAB( leaf.Data ) == 2;
			}
		}
		return retVal;
	}

	public ImGearMetadataTree QAB( KF stream, long offset )
	{
		// Handles a header at any base offset. The first HC value chooses stream.FC, a second HC
		// value is discarded, and the directory offset from JC is relative to the base, hence
		// ifdOffset + offset. An unrecognized marker returns null.
		stream.SB( offset, DZ.A );
		short endianBOM = stream.HC();
		if( endianBOM == IntelByteOrder )
		{
			stream.FC = UL.A;
		}
		else if( endianBOM == MotorolaByteOrder )
		{
			stream.FC = UL.B;
		}
		else
		{
			return null;
		}
		stream.HC();
		long ifdOffset = stream.JC();
		XQB.QQB MyOpts = (XQB.QQB)HO();
		XQB.NQB page = new XQB.NQB();
		stream.SB( ifdOffset + offset, DZ.A );
		page.RP( stream, MyOpts, new ImGearLoadOptions(), (int)offset );
		// A clone is returned, so the caller and the temporary page do not share one tree.
		return (ImGearMetadataTree)((ImGearMetadataNode)page.WL).Clone();
	}

	private void ApplyStoredByteOrder( ImGearMetadataTree tree, KF stream )
	{
		if( tree != null )
		{
			ImGearMetadataLeaf leaf = BX( tree, ImGearTIFTagIDs.ByteOrder );
			if( leaf != null )
			{
				// Values other than the two markers leave stream.FC unchanged.
				short endianBOM = (short)JAB( leaf.Data );
				if( endianBOM == IntelByteOrder )
				{
					stream.FC = UL.A;
					return;
				}
				if( endianBOM == MotorolaByteOrder )
				{
					stream.FC = UL.B;
				}
			}
		}
	}
#endregion

#region Installed Image Encoding and Decoding
	public override YZ JO(KF stream, int pageNumber, bool getInputColorSpace, TZ options)
	{
		ImGearException.ThrowError( ImGearErrorCodes.InvalidTiffTag, QYB.B(2007) );
		return null;
	}
	public override YZ JO(KF stream, int pageNumber, bool getInputColorSpace, TZ options, UZ components, ImGearLoadOptions loadOptions)
	{
		YZ RetVal = null;
		XQB.QQB MyOpts = options as XQB.QQB;
		if(components.A != null)
		{
			// Supplied metadata is reused only for page 0. Other pages, or a reuse that yields
			// nothing, fall through to the full scan below.
			if( pageNumber == 0 )
			{
				if( components.A.Child is ImGearMetadataTree
					&& ((ImGearMetadataNode)components.A).Format == ImGearMetadataFormats.TIFF )
				{
					ImGearMetadataTree head = (ImGearMetadataTree)components.A.Child;
					if( head.Children.Count != 0 )
					{
						// A reduced-resolution image is skipped here unless options are absent or
						// UB is set; RetVal then stays null, and the scan below chooses the page
						// instead.
						if( MyOpts == null || MyOpts.UB || ! IsReducedResolutionImage( head ) )
						{
							RetVal = SAB( stream, MyOpts, head );
						}
						if(RetVal != null && components.B != null)
						{
							// The byte order stored with the metadata is applied to the stream
							// only after a page was built from it.
							ApplyStoredByteOrder( (ImGearMetadataTree)components.B.Child, stream );
						}
					}
				}
			}
		}

		if( RetVal == null )
		{
			XQB.MQB PD = new XQB.MQB();
			stream.SB( 0L, DZ.A );
			// The scan starts at the stream beginning and is given pageNumber + 1; the bounds
			// check then compares against PD.L.
			PD.P( stream, true, pageNumber + 1, MyOpts != null && MyOpts.UB );
			if( pageNumber >= PD.L )
			{
				ImGearException.ThrowError( ImGearErrorCodes.PageNumberOutofBounds,
					QYB.B(2799), pageNumber, PD.L );
			} 
			stream.SB( (long)PD.M( pageNumber ), DZ.A );
			// This SAB overload calls AM after the SB call above has positioned the stream at the
			// page's entry, so the order of these two steps matters.
			RetVal = SAB( stream, (XQB.QQB)options, loadOptions );
		}
		return RetVal;
	}

	public override void NO(ImGearRasterPage page, KF stream, YZ pageInfo, IImGearPoint tile)
	{
		XQB.NQB PL = (XQB.NQB)pageInfo;

		// GT is the number of tiles across, by ceiling division: E 100 with II 64 gives 1 + 1 = 2,
		// so tile (1,1) has index 1 + 1*2 = 3.
		int GT = PL.E/PL.II+((PL.E%PL.II)>0?1:0),
			TIX = tile.X+tile.Y*GT;

		// An index past ZG's end returns without decoding anything.
		if( TIX < PL.ZG.Length )
		{
			// Save these off
			int[] temppal = PL.ZG;
			int[] tpal = null;

			// Decide the cut
			if( PL.DI == XQB.CQB.B )
			{
				int[] tbytes = new int[1];
				tbytes[0] = PL.ZG[TIX];
				tpal = tbytes;
			}
			else
			{
				int Y = 0, ND = page.DIB.ChannelDepths.Length;
				int planeStride = (GT)*(PL.F/PL.JI+(((PL.F%PL.JI)>0?1:0)));
				tpal = new int[ND];
				for( int I = 0; I < ND ; I++ )
				{
					Y = TIX+I*planeStride;
					if( Y < PL.ZG.Length )
					{
						tpal[I] = PL.ZG[Y];
					}
				}
			}
			// ZG holds only this tile's entries during the LO call and is put back afterwards, so
			// pageInfo keeps its full array for later tiles.
			PL.ZG = tpal;

			// Call the integrated function
			LO( page, stream, pageInfo );
			
			// Restore these
			PL.ZG = temppal;
		}
	}

	public override ImGearSize PO(YZ pageInfo)
	{
		ImGearSize Sz = new ImGearSize();
		Sz.cX = Sz.cY = 0;
		// Any other YZ type gives a 0 by 0 size.
		if(pageInfo is XQB.NQB)
		{
			XQB.NQB P = (XQB.NQB)pageInfo;
			Sz.cY = P.F;
			Sz.cX = P.E;
		}
		return Sz;
	}
	public override ImGearSize QO(YZ pageInfo)
	{
		ImGearSize Sz = new ImGearSize();
		Sz.cX = Sz.cY = 0;
		// Sizes are reported only when GI is set, matching OO; otherwise the result is 0 by 0.
		if ( pageInfo is XQB.NQB
			&& ((XQB.NQB)pageInfo).GI )
		{
			XQB.NQB P = ((XQB.NQB)pageInfo);
			Sz.cY = P.JI;
			Sz.cX = P.II;
		}
		return Sz;
	}
	public override bool OO(YZ pageInfo)
	{
		return (pageInfo is XQB.NQB)
			&& ((XQB.NQB)pageInfo).GI;
	}

	public YZ SAB(KF stream, TZ options, ImGearMetadataTree tree)
	{
		XQB.NQB retVal = new XQB.NQB();
		// The page gets its own clone of the tree before UP runs, so the caller's tree stays
		// unchanged.
		retVal.WL = (ImGearMetadataTree)((ImGearMetadataNode)tree).Clone();
		retVal.UP( stream, (XQB.QQB)options );
		retVal.YF = (XQB.QQB)options;
		return retVal;
	}

	public YZ SAB(KF stream, TZ options, ImGearLoadOptions loadOptions)
	{
		XQB.NQB retVal = new XQB.NQB();
		// AM works from the stream's current position, which the caller must set first, as JO
		// does.
		retVal.AM( stream, (XQB.QQB)options, loadOptions );
		retVal.YF = (XQB.QQB)options;
		return retVal;
	}
#endregion

	public override void LO(ImGearRasterPage page, KF stream, YZ pageInfo)
	{
		XQB.NQB TP = ((XQB.NQB)pageInfo);
 
		ImGearDIB SPD = page.DIB;
		XQB.SQB theCodec = null;
		switch (TP.RG)
		{
			case ImGearTIFFCompression.Uncompressed:
				{
				theCodec = CreateStripCodec( XQB.StripCodecType.Simple, SPD, TP, stream, new NQ() );
				}
				break;

			case ImGearTIFFCompression.Packbits:
				{
					bool jiggleStrips = false;
					bool noRLE = false;
					// When EI equals FQB.B, the decompressor gets jiggleStrips, plus noRLE if FI
					// is false. In every other case both flags stay false.
					if(TP.EI == XQB.FQB.B)
					{
						jiggleStrips = true;
						if(!TP.FI)
						{
							noRLE = true;
                        }
                    }
					theCodec = CreateStripCodec( XQB.StripCodecType.Simple, SPD, TP, stream, new NS( stream.FC, jiggleStrips, noRLE ) );
				}
				break;

			case ImGearTIFFCompression.CCITT_1D:
			case ImGearTIFFCompression.GROUP_3:
			case ImGearTIFFCompression.GROUP_4:
				theCodec = CreateStripCodec( XQB.StripCodecType.Group34, SPD, TP, stream, null );
				break;

			case ImGearTIFFCompression.LZW:
				theCodec = CreateStripCodec( XQB.StripCodecType.LZW, SPD, TP, stream, null );
				break;


			case ImGearTIFFCompression.JPEG:
			case ImGearTIFFCompression.JPEG_2:
				theCodec = CreateStripCodec( XQB.StripCodecType.JPEG, SPD, TP, stream, null );
				break;

			case ImGearTIFFCompression.Deflate:
			case ImGearTIFFCompression.DeflateObsolete:
				theCodec = CreateStripCodec( XQB.StripCodecType.Deflate, SPD, TP, stream, null );
				break;

			default:
				// Compressions not listed above raise UnsupportedTIFFCompression before any codec
				// is created.
				ImGearException.ThrowError( ImGearErrorCodes.UnsupportedTIFFCompression );
				break;
		}

		try
		{
			YAB( SPD, stream, TP, theCodec );
		}
			// Truncated files are tolerated; decoding stops at the end of the stream
		catch( EndOfStreamException ) {}
	}

	public YZ VZ( KF stream, ImGearMetadataTree tree, int pageNumber )
	{
		XQB.NQB retVal = new XQB.NQB();
		// Uses a fresh default QQB, not the control-parameter values that HO would supply.
		TZ MyData = new XQB.QQB();
		retVal.AM( stream, MyData, tree, pageNumber );
		retVal.YF = (XQB.QQB)MyData;
		return retVal;
	}

#region IFD structure querying
	static internal bool IsMarkerAt( KF stream, int offset )
	{
		bool retVal = false;
		// The position from PB is handed back to SB before returning, so the check leaves the
		// stream where it was. The HC value at offset is compared with QTB.A after a ushort cast.
		long targetLocation = stream.PB;

		stream.SB( (long)offset, DZ.A );
		QTB marker = (QTB)(ushort)stream.HC();
		if(marker == QTB.A)
		{
			retVal = true;
		}

		stream.SB( targetLocation, DZ.A );
		return retVal;
	}
#endregion
}
} // namespace A
