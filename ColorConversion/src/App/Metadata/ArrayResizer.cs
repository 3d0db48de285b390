namespace App.Metadata
{
	using System;
	using ImageGear.Core;

	/// <summary>
	/// Array helpers of the codecs, colour transforms and metadata tree: growing an array, filling
	/// a span, comparing depth lists, and turning 16-bit samples to and from bytes in a given byte
	/// order.
	/// </summary>
	internal sealed class ArrayResizer
	{
		private ArrayResizer()
		{
		}

		/// <summary>
		/// New array of the same element type and the given length; the old elements are copied
		/// as far as they fit.
		/// </summary>
		public static Array Resize(Array array, int length)
		{
			Array result = Array.CreateInstance(array.GetType().GetElementType(), length);
			Array.Copy(array, result, Math.Min(array.Length, length));
			return result;
		}

		/// <summary>
		/// 0 when both arrays hold the same values, else the sign of the first difference (a
		/// shorter array that matches as far as it goes sorts first).
		/// </summary>
		public static int b(int[] first, int[] second)
		{
			int count = Math.Min(first.Length, second.Length);
			int result = CompareArrays(first, second, count);
			if (result != 0)
			{
				return result;
			}
			return first.Length.CompareTo(second.Length);
		}

		/// <summary>
		/// Compares the first count entries only.
		/// </summary>
		public static int CompareArrays(int[] first, int[] second, int count)
		{
			for (int i = 0; i < count; i++)
			{
				if (first[i] != second[i])
				{
					return first[i] < second[i] ? -1 : 1;
				}
			}
			return 0;
		}

		public static void a(byte[] array, int start, int count, byte value)
		{
			for (int i = start; i < start + count; i++)
			{
				array[i] = value;
			}
		}

		public static void a(short[] array, int start, int count, short value)
		{
			for (int i = start; i < start + count; i++)
			{
				array[i] = value;
			}
		}

		public static void a(int[] array, int start, int count, int value)
		{
			for (int i = start; i < start + count; i++)
			{
				array[i] = value;
			}
		}

		public static void a(ulong[] array, ulong value)
		{
			for (int i = 0; i < array.Length; i++)
			{
				array[i] = value;
			}
		}

		/// <summary>
		/// Fills count bytes from start with the pattern repeated (one packed component of a run).
		/// </summary>
		public static void a(byte[] array, int start, int count, byte[] pattern)
		{
			for (int i = 0; i < count; i++)
			{
				array[start + i] = pattern[i % pattern.Length];
			}
		}

		/// <summary>
		/// byteCount bytes holding the shorts from offset, each written in the given byte order.
		/// </summary>
		public static byte[] a(int byteCount, short[] source, int offset, IGByteOrder byteOrder)
		{
			byte[] result = new byte[byteCount];
			for (int i = 0; i < byteCount / 2; i++)
			{
				ByteConverter.WriteInt16(source[offset + i], result, i * 2, byteOrder);
			}
			return result;
		}

		/// <summary>
		/// count shorts read from the bytes at offset in the given byte order.
		/// </summary>
		public static short[] a(int count, byte[] source, int offset, IGByteOrder byteOrder)
		{
			short[] result = new short[count];
			for (int i = 0; i < count; i++)
			{
				result[i] = ByteConverter.ReadInt16(source, offset + i * 2, byteOrder);
			}
			return result;
		}

		// Element-wise casts for the metadata tree's unsigned getters; negatives wrap as in its
		// scalar casts.
		public static ushort[] a(short[] values)
		{
			ushort[] result = new ushort[values.Length];
			for (int i = 0; i < values.Length; i++)
			{
				result[i] = unchecked((ushort)values[i]);
			}
			return result;
		}

		public static ushort[] asy(byte[] values)
		{
			ushort[] result = new ushort[values.Length];
			for (int i = 0; i < values.Length; i++)
			{
				result[i] = values[i];
			}
			return result;
		}

		public static uint[] c(int[] values)
		{
			uint[] result = new uint[values.Length];
			for (int i = 0; i < values.Length; i++)
			{
				result[i] = unchecked((uint)values[i]);
			}
			return result;
		}

		public static uint[] atc(short[] values)
		{
			uint[] result = new uint[values.Length];
			for (int i = 0; i < values.Length; i++)
			{
				result[i] = unchecked((uint)values[i]);
			}
			return result;
		}

		public static uint[] asz(byte[] values)
		{
			uint[] result = new uint[values.Length];
			for (int i = 0; i < values.Length; i++)
			{
				result[i] = values[i];
			}
			return result;
		}
	}

	/// <summary>
	/// Byte translation of the run-length decoders: a holds every byte with its bit order
	/// reversed (TIFF fill order 2).
	/// </summary>
	internal sealed class ByteTranslation
	{
		public static readonly byte[] a = BuildReverseTable();

		private ByteTranslation()
		{
		}

		private static byte[] BuildReverseTable()
		{
			byte[] table = new byte[256];
			for (int value = 0; value < 256; value++)
			{
				int reversed = 0;
				for (int bit = 0; bit < 8; bit++)
				{
					if ((value & (1 << bit)) != 0)
					{
						reversed |= 0x80 >> bit;
					}
				}
				table[value] = (byte)reversed;
			}
			return table;
		}
	}
}
