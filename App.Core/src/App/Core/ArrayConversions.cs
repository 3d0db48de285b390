using System;
using App.Metadata;
using ImageGear.Core;

namespace App.Core
{
	/// <summary>
	/// Number arrays to and from bytes in a given byte order, for the TIFF field values and the
	/// IPTC and Photoshop records (the core's ArrayResizer has the 16-bit ones only).
	/// </summary>
	internal static class ArrayConversions
	{
		public static int[] ToInt32Array(int count, byte[] source, int offset, IGByteOrder byteOrder)
		{
			int[] result = new int[count];
			for (int i = 0; i < count; i++)
			{
				result[i] = ReadInt32(source, offset + 4 * i, byteOrder);
			}
			return result;
		}

		public static ImGearRationalInt[] ToRationalArray(int count, byte[] source, int offset, IGByteOrder byteOrder)
		{
			ImGearRationalInt[] result = new ImGearRationalInt[count];
			for (int i = 0; i < count; i++)
			{
				result[i] = new ImGearRationalInt(ReadInt32(source, offset + 8 * i, byteOrder), ReadInt32(source, offset + 8 * i + 4, byteOrder));
			}
			return result;
		}

		public static float[] ToSingleArray(int count, byte[] source, int offset)
		{
			float[] result = new float[count];
			for (int i = 0; i < count; i++)
			{
				result[i] = BitConverter.ToSingle(source, offset + 4 * i);
			}
			return result;
		}

		public static double[] ToDoubleArray(int count, byte[] source, int offset)
		{
			double[] result = new double[count];
			for (int i = 0; i < count; i++)
			{
				result[i] = BitConverter.ToDouble(source, offset + 8 * i);
			}
			return result;
		}

		public static byte[] GetBytes(int byteCount, ushort[] values, int offset, IGByteOrder byteOrder)
		{
			byte[] result = new byte[byteCount];
			for (int i = 0; i < byteCount / 2; i++)
			{
				ByteConverter.WriteInt16(unchecked((short)values[offset + i]), result, 2 * i, byteOrder);
			}
			return result;
		}

		public static byte[] GetBytes(int byteCount, uint[] values, int offset, IGByteOrder byteOrder)
		{
			byte[] result = new byte[byteCount];
			for (int i = 0; i < byteCount / 4; i++)
			{
				ByteConverter.WriteInt32(unchecked((int)values[offset + i]), result, 4 * i, byteOrder);
			}
			return result;
		}

		public static byte[] GetBytes(int byteCount, int[] values, int offset, IGByteOrder byteOrder)
		{
			byte[] result = new byte[byteCount];
			for (int i = 0; i < byteCount / 4; i++)
			{
				ByteConverter.WriteInt32(values[offset + i], result, 4 * i, byteOrder);
			}
			return result;
		}

		public static byte[] GetBytes(int byteCount, int value, int offset, IGByteOrder byteOrder)
		{
			return GetBytes(byteCount, new int[] { value }, 0, byteOrder);
		}

		public static byte[] GetBytes(int byteCount, ImGearRationalInt[] values, int offset, IGByteOrder byteOrder)
		{
			byte[] result = new byte[byteCount];
			for (int i = 0; i < byteCount / 8; i++)
			{
				ByteConverter.WriteInt32(values[offset + i].Numerator, result, 8 * i, byteOrder);
				ByteConverter.WriteInt32(values[offset + i].Denominator, result, 8 * i + 4, byteOrder);
			}
			return result;
		}

		public static byte[] GetBytes(int byteCount, float[] values, int offset, IGByteOrder byteOrder)
		{
			byte[] result = new byte[byteCount];
			for (int i = 0; i < byteCount / 4; i++)
			{
				Put(BitConverter.GetBytes(values[offset + i]), result, 4 * i, byteOrder);
			}
			return result;
		}

		public static byte[] GetBytes(int byteCount, double[] values, int offset, IGByteOrder byteOrder)
		{
			byte[] result = new byte[byteCount];
			for (int i = 0; i < byteCount / 8; i++)
			{
				Put(BitConverter.GetBytes(values[offset + i]), result, 8 * i, byteOrder);
			}
			return result;
		}

		private static int ReadInt32(byte[] source, int offset, IGByteOrder byteOrder)
		{
			return ByteConverter.ReadInt32(source, offset, byteOrder);
		}

		private static void Put(byte[] native, byte[] target, int offset, IGByteOrder byteOrder)
		{
			if (byteOrder != ByteConverter.NativeEndian)
			{
				Array.Reverse(native);
			}
			Buffer.BlockCopy(native, 0, target, offset, native.Length);
		}
	}
}
