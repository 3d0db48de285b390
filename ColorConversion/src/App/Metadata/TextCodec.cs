/*
 * Converts strings to and from byte arrays in the system default encoding, UTF-16 of a chosen byte
 * order or UTF-8, parses decimal numbers from byte ranges, and clamps ints into unsigned ranges.
 */
using System.Text;

using ImageGear.Core;

namespace App.Metadata
{
	internal sealed class TextCodec
	{
		private TextCodec()
		{
			// do nothing
		}
		public static byte[] GetDefaultBytes(string text)
		{
			return Encoding.Default.GetBytes(text);
		}
		/// <summary>
		/// Intel order yields little-endian UTF-16; every other byte order yields big-endian.
		/// </summary>
		internal static byte[] GetUnicodeBytes(string text, IGByteOrder byteOrder)
		{
			if (byteOrder == IGByteOrder.Intel)
			{
				return System.Text.Encoding.Unicode.GetBytes(text);
			}
			else
			{
				return System.Text.Encoding.BigEndianUnicode.GetBytes(text);
			}
		}
		internal static byte[] GetUtf8Bytes(string text)
		{
			return Encoding.UTF8.GetBytes(text);
		}
		public static byte[] GetIntBytes(int value)
		{
			return GetDefaultBytes(value.ToString());
		}
		public static string GetDefaultString(int length, byte[] bytes, int offset)
		{
			return Encoding.Default.GetString(bytes, offset, length);
		}
		/// <summary>
		/// Drops trailing zero bytes but keeps at least the first byte: length 5 holding
		/// 'A','B',0,0,0 stops the scan at index 1, so two bytes decode to "AB".
		/// </summary>
		public static string GetTrimmedString(int length, byte[] bytes, int offset)
		{
			int head = length - 1;
			while (head > 0 && bytes[offset + head] == 0)
			{
				head--;
			}
			head++;
			return GetDefaultString(head, bytes, offset);
		}
		public static string GetString(byte[] bytes)
		{
			return GetDefaultString(bytes.Length, bytes, 0);
		}
		/// <summary>
		/// The bytes are decoded as text first, so int.Parse throws on non-digit content.
		/// </summary>
		public static int ParseInt(byte[] bytes, int offset, int length)
		{
			return int.Parse(GetDefaultString(length, bytes, offset));
		}
		public static uint ParseUInt(byte[] bytes, int offset, int length)
		{
			return uint.Parse(GetDefaultString(length, bytes, offset));
		}
		/// <summary>
		/// Clamps rather than wraps: -5 gives 0 and 300 gives 255.
		/// </summary>
		public static byte ToByte(int value)
		{
			if (value < 0)
			{
				return 0;
			}
			else
			{
				if (value > 0xFF)
				{
					return (byte)0xFF;
				}
				else
				{
					return (byte)value;
				}
			}
		}

		public static ushort ToUShort(int value)
		{
			if (value < 0)
			{
				return (ushort)0x0;
			}
			else
			{
				if (value > 0xFFFF)
				{
					return (ushort)0xFFFF;
				}
				else
				{
					return (ushort)value;
				}
			}
		}
		public static uint ToUInt32(int value)
		{
			if (value < 0)
			{
				return (uint)0x0;
			}
			else
			{
				return (uint)value;
			}
		}
	}
}
