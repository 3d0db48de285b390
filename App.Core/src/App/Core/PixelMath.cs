namespace App.Core
{
	/// <summary>
	/// Per bit depth n: a[n] the largest sample value (2^n - 1) and b[n] half of it, for scaling
	/// samples between depths with rounding.
	/// </summary>
	internal static class PixelMath
	{
		public static readonly uint[] a = Build(false);
		public static readonly uint[] b = Build(true);

		private static uint[] Build(bool half)
		{
			uint[] table = new uint[33];
			for (int n = 0; n < 33; n++)
			{
				uint max = n == 32 ? uint.MaxValue : (uint)((1UL << n) - 1);
				table[n] = half ? max / 2 : max;
			}
			return table;
		}
	}
}
