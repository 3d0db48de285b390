/*
 * Holds a helper that writes a byte array into a fixed-width stream field, plus a set of integer
 * constants.
 */
using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;

namespace A
{
	internal class OIB
	{
		public OIB()
		{
		}

		/// <summary>
		/// Writes at most C bytes of B, then seeks forward over the rest so the field always spans
		/// C bytes; B of length 3 with C = 8 writes 3 and skips 5, and a null B skips all 8.
		/// </summary>
		public static void N(EndianStream A, byte[] B, int C)
		{
			int num = 0;
			if (B != null)
			{
				num = ((B.Length >= C) ? C : B.Length);
			}
			for (int i = 0; i < num; i++)
			{
				A.WriteByteValue(B[i]);
			}
			A.Seek((long)(C - num), IGSeekOrigin.CURRENT);
		}

		public const int A = 474;

		public const int B = 4;

		public const int C = 404;

		public const int D = 80;

		public const int E = 512;

		public const int F = 0;

		public const int G = 1;

		public const int H = 2;

		public const int I = 3;

		public const int J = 1;

		public const int K = 0;

		public const int L = 1;

		public const int M = 2;
	}
}
