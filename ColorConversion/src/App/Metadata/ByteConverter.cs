/*
 * Reads and writes 16-, 32- and 64-bit integers, a few unsigned forms and a rational at an offset
 * in a byte array in a chosen byte order, plus floats and doubles in the machine's own order
 * through BitConverter. Every method that takes an order treats LITTLE_ENDIAN as the only
 * little-endian case and sends any other value to the big-endian path. The GetBytes helpers
 * allocate an array of the exact width and fill it through the matching Write method, so both
 * produce identical bytes. Nothing here checks bounds: an offset too near the end of the array
 * makes the element access throw.
 */
using System;

using ImageGear.Core;

namespace App.Metadata {
internal sealed class ByteConverter {

/// <summary>
/// Fixed at little-endian. NativeEndian reports this constant; it is not read from the running
/// machine.
/// </summary>
private const IGByteOrder NativeOrder = IGByteOrder.LITTLE_ENDIAN;

/// <summary>
/// Maps the constant through a switch; with the value above, the little-endian branch is the one
/// taken.
/// </summary>
public static IGByteOrder NativeEndian {
                get {
                    switch (NativeOrder) {
                        case IGByteOrder.BIG_ENDIAN:
                            return IGByteOrder.BIG_ENDIAN;

                        case IGByteOrder.LITTLE_ENDIAN:
                            return IGByteOrder.LITTLE_ENDIAN;

                        default:
                            return IGByteOrder.BIG_ENDIAN;
                    }
                }
}

/// <summary>
/// Any order other than LITTLE_ENDIAN is read big-endian. Example: bytes 0x12 0x34 give 0x1234
/// (4660) big-endian and 0x3412 (13330) little-endian. Bytes 0xFF 0xFE read big-endian give 0xFFFE,
/// which the short cast turns into -2.
/// </summary>
public static short ReadInt16(byte[] buffer, int offset, IGByteOrder order) {

             switch (order) {
                case IGByteOrder.BIG_ENDIAN:
                default:
                      return (short) ((buffer[offset] << 8) | (buffer[offset + 1]));

                case IGByteOrder.LITTLE_ENDIAN:
                      return (short) ((buffer[offset + 1] << 8) | (buffer[offset]));
             }
}

public static short ReadInt16LittleEndian(byte[] buffer, int offset) {
             return (short) ((buffer[offset + 1] << 8) | (buffer[offset]));
}

public static short ReadInt16BigEndian(byte[] buffer, int offset) {
             return (short) ((buffer[offset] << 8) | (buffer[offset + 1]));
}

/// <summary>
/// Each byte is shifted into place and OR'd in. The top bit becomes the sign, so four 0xFF bytes
/// read as -1.
/// </summary>
public static int ReadInt32(byte[] buffer, int offset, IGByteOrder order) {

             switch (order) {
                case IGByteOrder.BIG_ENDIAN:
                default:
                      return (int) ((buffer[offset] << 24) | (buffer[offset + 1] << 16) | (buffer[offset + 2] << 8) | (buffer[offset + 3]));

                case IGByteOrder.LITTLE_ENDIAN:
                      return (int) ((buffer[offset + 3] << 24) | (buffer[offset + 2] << 16) | (buffer[offset + 1] << 8) | (buffer[offset]));
             }
}

public static int ReadInt32LittleEndian(byte[] buffer, int offset) {
             return (int) ((buffer[offset + 3] << 24) | (buffer[offset + 2] << 16) | (buffer[offset + 1] << 8) | (buffer[offset]));
}

public static int ReadInt32BigEndian(byte[] buffer, int offset) {
             return (int) ((buffer[offset] << 24) | (buffer[offset + 1] << 16) | (buffer[offset + 2] << 8) | (buffer[offset + 3]));
}

/// <summary>
/// Reuses the signed read and reinterprets its bits, so four 0xFF bytes give 4294967295 instead of
/// -1.
/// </summary>
public static uint ReadUInt32(byte[] buffer, int offset, IGByteOrder order) {
             return (uint) ReadInt32(buffer, offset, order);
}

/// <summary>
/// Builds the value from two 32-bit halves held as uint, so OR-ing the low half into the long
/// zero-extends it. A signed int low half with its top bit set would sign-extend and overwrite the
/// high 32 bits.
/// </summary>
public static long ReadInt64(byte[] buffer, int offset, IGByteOrder order) {

             uint low;
             uint high;

             switch (order) {
                case IGByteOrder.LITTLE_ENDIAN:
                      low = ((uint) buffer[offset + 3] << 24) | ((uint) buffer[offset + 2] << 16) | (uint) ((buffer[offset + 1] << 8)) | buffer[offset];
                high = ((uint) buffer[offset + 7] << 24) | ((uint) buffer[offset + 6] << 16) | (uint) ((buffer[offset + 5] << 8)) | buffer[offset + 4];
                return ((long) high << 32) | low;

                case IGByteOrder.BIG_ENDIAN:
                default:
                      // Big-endian: the first four bytes form the high half and the last four form
                      // the low half.
                      uint lowBig = ((uint) buffer[offset + 4] << 24) | ((uint) buffer[offset + 5] << 16) | (uint) ((buffer[offset + 6] << 8)) | buffer[offset + 7];
                uint highBig = ((uint) buffer[offset] << 24) | ((uint) buffer[offset + 1] << 16) | (uint) ((buffer[offset + 2] << 8)) | buffer[offset + 3];
                return ((long) highBig << 32) | lowBig;
             }
}

/// <summary>
/// These take no order parameter. BitConverter decodes in the machine's byte order, so they do not
/// follow the order used by the integer methods.
/// </summary>
public static float ReadSingle(byte[] buffer, int offset) {
             return BitConverter.ToSingle(buffer, offset);
}

public static double ReadDouble(byte[] buffer, int offset) {
             return BitConverter.ToDouble(buffer, offset);
}

/// <summary>
/// Each (byte) cast keeps the low 8 bits of the shifted value. Any order other than LITTLE_ENDIAN
/// writes big-endian: 0x1234 becomes 0x12 0x34, and little-endian gives 0x34 0x12.
/// </summary>
public static void WriteInt16(short value, byte[] buffer, int offset, IGByteOrder order) {

             switch (order) {
                case IGByteOrder.LITTLE_ENDIAN:
                      buffer[offset] = ((byte) value);
                      buffer[offset + 1] = ((byte) (value >> 8));
                      break;
                case IGByteOrder.BIG_ENDIAN:
                default:
                      buffer[offset] = ((byte) (value >> 8));
                      buffer[offset + 1] = ((byte) (value));
                      break;
             }
}

public static void WriteUInt16(ushort value, byte[] buffer, int offset, IGByteOrder order) {

             switch (order) {
                case IGByteOrder.LITTLE_ENDIAN:
                      buffer[offset] = ((byte) value);
                      buffer[offset + 1] = ((byte) (value >> 8));
                      break;
                case IGByteOrder.BIG_ENDIAN:
                default:
                      buffer[offset] = ((byte) (value >> 8));
                      buffer[offset + 1] = ((byte) (value));
                      break;
             }
}

/// <summary>
/// Overwrites four bytes from offset. Example: 0x01020304 is written as 01 02 03 04 big-endian and
/// 04 03 02 01 little-endian.
/// </summary>
public static void WriteInt32(int value, byte[] buffer, int offset, IGByteOrder order) {

             switch (order) {
                case IGByteOrder.LITTLE_ENDIAN:
                      buffer[offset] = ((byte) value);
                      buffer[offset + 1] = ((byte) (value >> 8));
                      buffer[offset + 2] = ((byte) (value >> 16));
                      buffer[offset + 3] = ((byte) (value >> 24));
                      break;
                case IGByteOrder.BIG_ENDIAN:
                default:
                      buffer[offset] = ((byte) (value >> 24));
                      buffer[offset + 1] = ((byte) (value >> 16));
                      buffer[offset + 2] = ((byte) (value >> 8));
                      buffer[offset + 3] = ((byte) (value));
                      break;
             }
}

public static void WriteUInt32(uint value, byte[] buffer, int offset, IGByteOrder order) {

             switch (order) {
                case IGByteOrder.LITTLE_ENDIAN:
                      buffer[offset] = ((byte) value);
                      buffer[offset + 1] = ((byte) (value >> 8));
                      buffer[offset + 2] = ((byte) (value >> 16));
                      buffer[offset + 3] = ((byte) (value >> 24));
                      break;
                case IGByteOrder.BIG_ENDIAN:
                default:
                      buffer[offset] = ((byte) (value >> 24));
                      buffer[offset + 1] = ((byte) (value >> 16));
                      buffer[offset + 2] = ((byte) (value >> 8));
                      buffer[offset + 3] = ((byte) (value));
                      break;
             }
}

/// <summary>
/// Same pattern over eight bytes. A negative value shifts arithmetically, but each byte cast still
/// keeps the right 8 bits.
/// </summary>
public static void WriteInt64(long value, byte[] buffer, int offset, IGByteOrder order) {

             switch (order) {
                case IGByteOrder.LITTLE_ENDIAN:
                      buffer[offset] = ((byte) value);
                      buffer[offset + 1] = ((byte) (value >> 8));
                      buffer[offset + 2] = ((byte) (value >> 16));
                      buffer[offset + 3] = ((byte) (value >> 24));
                      buffer[offset + 4] = ((byte) (value >> 32));
                      buffer[offset + 5] = ((byte) (value >> 40));
                      buffer[offset + 6] = ((byte) (value >> 48));
                      buffer[offset + 7] = ((byte) (value >> 56));
                      break;
                case IGByteOrder.BIG_ENDIAN:
                default:
                      buffer[offset] = ((byte) (value >> 56));
                      buffer[offset + 1] = ((byte) (value >> 48));
                      buffer[offset + 2] = ((byte) (value >> 40));
                      buffer[offset + 3] = ((byte) (value >> 32));
                      buffer[offset + 4] = ((byte) (value >> 24));
                      buffer[offset + 5] = ((byte) (value >> 16));
                      buffer[offset + 6] = ((byte) (value >> 8));
                      buffer[offset + 7] = ((byte) (value));
                      break;
             }
}

/// <summary>
/// Takes eight bytes: the numerator at offset and the denominator at offset + 4, each written in
/// the given order.
/// </summary>
public static void WriteRational(ImGearRationalInt value, byte[] buffer, int offset, IGByteOrder order) {

             WriteInt32(value.Numerator, buffer, offset, order);
             WriteInt32(value.Denominator, buffer, offset + 4, order);
}

/// <summary>
/// Copies the BitConverter bytes, in machine order, into the caller's buffer. Array.Copy throws if
/// fewer than four bytes remain after offset.
/// </summary>
public static void WriteSingle(float value, byte[] buffer, int offset) {

             Array.Copy(BitConverter.GetBytes(value), 0, buffer, offset, 4);
}

public static void WriteDouble(double value, byte[] buffer, int offset) {

             Array.Copy(BitConverter.GetBytes(value), 0, buffer, offset, 8);
}

/// <summary>
/// Allocates a two-byte array and fills it through WriteInt16, so the result matches what that
/// method writes into a larger buffer.
/// </summary>
public static byte[] GetBytesInt16(short value, IGByteOrder order) {

             byte[] bytes;
                             bytes = new byte[2];

                WriteInt16(value, bytes, 0, order);

             return bytes;
}

public static byte[] GetBytesInt32(int value, IGByteOrder order) {

             byte[] bytes;
                             bytes = new byte[4];

                WriteInt32(value, bytes, 0, order);

             return bytes;
}

public static byte[] GetBytesInt64(long value, IGByteOrder order) {

             byte[] bytes;
                             bytes = new byte[8];

                WriteInt64(value, bytes, 0, order);

             return bytes;
}

public static byte[] GetBytesSingle(float value) {

             byte[] bytes;
                             bytes = new byte[4];

                WriteSingle(value, bytes, 0);

             return bytes;
}

public static byte[] GetBytesDouble(double value) {

             byte[] bytes;
                             bytes = new byte[8];

                WriteDouble(value, bytes, 0);

             return bytes;
}

/// <summary>
/// Private, so the class is only used through its static members.
/// </summary>
private ByteConverter() {
}

}

}
