/*
 * Holds one four-channel color as doubles and moves it between integer raster arrays of three
 * widths. Reads treat stored values as unsigned. Writes cast back without range checks, so callers
 * clamp to the target range first. The arithmetic helpers work component by component, in place.
 */
namespace ColorConversion
{
	internal sealed class CmykColor
	{
		public double Cyan;

		public double Magenta;

		public double Yellow;

		public double Key;

		public CmykColor() : this(0d, 0d, 0d, 0d)
		{
		}

		public CmykColor(double first, double second, double third, double fourth)
		{
			Cyan = first;
			Magenta = second;
			Yellow = third;
			Key = fourth;
		}

		public void ReadFromBytes(byte[] buffer, int offset)
		{
			Cyan = buffer[offset];
			Magenta = buffer[offset + 1];
			Yellow = buffer[offset + 2];
			Key = buffer[offset + 3];
		}

		/// <summary>
		/// The ushort cast makes a stored short read as unsigned, so -1 becomes 65535 rather than a
		/// negative channel.
		/// </summary>
		public void ReadFromShorts(short[] buffer, int offset)
		{
			Cyan = (ushort) buffer[offset];
			Magenta = (ushort) buffer[offset + 1];
			Yellow = (ushort) buffer[offset + 2];
			Key = (ushort) buffer[offset + 3];
		}

		public void ReadFromInts(int[] buffer, int offset)
		{
			// The same applies to ints through uint: -1 reads as 4294967295.
			Cyan = (uint) buffer[offset];
			Magenta = (uint) buffer[offset + 1];
			Yellow = (uint) buffer[offset + 2];
			Key = (uint) buffer[offset + 3];
		}

		public void WriteToBytes(byte[] buffer, int offset)
		{
			// In unchecked C#, a double outside the byte range does not convert to a defined
			// value, so values must already lie in 0..255. Fractions are truncated, so 12.9 stores
			// 12.
			buffer[offset] = (byte) Cyan;
			buffer[offset + 1] = (byte) Magenta;
			buffer[offset + 2] = (byte) Yellow;
			buffer[offset + 3] = (byte) Key;
		}

		public void WriteToShorts(short[] buffer, int offset)
		{
			// Going through ushort lets values up to 65535 fit in a signed short: 65535 stores as
			// -1, which ReadFromShorts reads back as 65535.
			buffer[offset] = (short) (ushort) Cyan;
			buffer[offset + 1] = (short) (ushort) Magenta;
			buffer[offset + 2] = (short) (ushort) Yellow;
			buffer[offset + 3] = (short) (ushort) Key;
		}

		public void WriteToInts(int[] buffer, int offset)
		{
			buffer[offset] = (int) (uint) Cyan;
			buffer[offset + 1] = (int) (uint) Magenta;
			buffer[offset + 2] = (int) (uint) Yellow;
			buffer[offset + 3] = (int) (uint) Key;
		}

		public void DivideByScalar(double value)
		{
			this.Divide(value, value, value, value);
		}

		public void MultiplyByScalar(double value)
		{
			this.Multiply(value, value, value, value);
		}

		/// <summary>
		/// Each component is capped at maximum and then floored at minimum, so if minimum exceeds
		/// maximum, minimum wins.
		/// </summary>
		public void ClampComponents(double minimum, double maximum)
		{
			Cyan = Clamp(minimum, Cyan, maximum);
			Magenta = Clamp(minimum, Magenta, maximum);
			Yellow = Clamp(minimum, Yellow, maximum);
			Key = Clamp(minimum, Key, maximum);
		}

		public void Add(double cyan, double magenta, double yellow, double key)
		{
			Cyan += cyan;
			Magenta += magenta;
			Yellow += yellow;
			Key += key;
		}

		public void Subtract(double cyan, double magenta, double yellow, double key)
		{
			Cyan -= cyan;
			Magenta -= magenta;
			Yellow -= yellow;
			Key -= key;
		}

		public void Multiply(double cyan, double magenta, double yellow, double key)
		{
			Cyan *= cyan;
			Magenta *= magenta;
			Yellow *= yellow;
			Key *= key;
		}

		public void Divide(double cyan, double magenta, double yellow, double key)
		{
			// This is double division, so dividing by zero gives infinity or NaN rather than
			// throwing.
			Cyan /= cyan;
			Magenta /= magenta;
			Yellow /= yellow;
			Key /= key;
		}

		private static double Clamp(double minimum, double value, double maximum)
		{
			return System.Math.Max(minimum, System.Math.Min(value, maximum));
		}
	}
}
