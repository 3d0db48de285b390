/*
 * Holds signed and unsigned fractions of two 32-bit integers, with conversion to double and a
 * "numerator/denominator" text form that FromString parses back. Each struct can be built from the
 * other, reinterpreting the bits of both parts.
 */
namespace ImageGear.Core
{

	public struct ImGearRationalInt
	{
		public int Numerator;

		public int Denominator;

		/// <summary>
		/// A whole number n is stored as n/1.
		/// </summary>
		public ImGearRationalInt(int numerator)
		{
			Numerator = numerator;
			Denominator = 1;
		}

		public ImGearRationalInt(int numerator, int denominator)
		{
			Numerator = numerator;
			Denominator = denominator;
		}

		/// <summary>
		/// Reinterprets the bits: a numerator of 4294967295 becomes -1.
		/// </summary>
		internal ImGearRationalInt(ImGearRationalUInt other)
		{
			Numerator = (int)other.Numerator;
			Denominator = (int)other.Denominator;
		}

		/// <summary>
		/// Divides as doubles, so a zero denominator gives infinity or NaN instead of throwing; a
		/// default value, 0/0, gives NaN.
		/// </summary>
		public double ToDouble()
		{
			return (double)Numerator / (double)Denominator;
		}

		public override string ToString()
		{
			return Numerator.ToString() + "/" + Denominator.ToString();
		}

		/// <summary>
		/// Splits at the first slash: "3/4" gives 3/4 and "5" gives 5/1. The text after the slash
		/// must parse on its own, so "3/" and "3/4/5" throw FormatException from Convert, and a
		/// null value throws NullReferenceException.
		/// </summary>
		public static ImGearRationalInt FromString(string value)
		{
			int slashIndex = value.IndexOf("/");
			string numeratorText;
			string denominatorText;
			if (slashIndex < 0)
			{
				numeratorText = value;
				denominatorText = "1";
			}
			else
			{
				numeratorText = value.Substring(0, slashIndex);
				denominatorText = value.Substring(slashIndex + 1);
			}
			return new ImGearRationalInt(System.Convert.ToInt32(numeratorText), System.Convert.ToInt32(denominatorText));
		}
	}


	public struct ImGearRationalUInt
	{
		public uint Numerator;

		public uint Denominator;

		public ImGearRationalUInt(uint numerator)
		{
			Numerator = numerator;
			Denominator = 1u;
		}

		public ImGearRationalUInt(uint numerator, uint denominator)
		{
			Numerator = numerator;
			Denominator = denominator;
		}

		/// <summary>
		/// A negative part wraps: -1 becomes 4294967295.
		/// </summary>
		internal ImGearRationalUInt(ImGearRationalInt other)
		{
			Numerator = (uint)other.Numerator;
			Denominator = (uint)other.Denominator;
		}

		public double ToDouble()
		{
			return (double)Numerator / (double)Denominator;
		}

		public override string ToString()
		{
			return Numerator.ToString() + "/" + Denominator.ToString();
		}

		/// <summary>
		/// Parses like ImGearRationalInt.FromString, but a minus sign makes Convert.ToUInt32 throw
		/// OverflowException.
		/// </summary>
		public static ImGearRationalUInt FromString(string value)
		{
			int slashIndex = value.IndexOf("/");
			string numeratorText;
			string denominatorText;
			if (slashIndex < 0)
			{
				numeratorText = value;
				denominatorText = "1";
			}
			else
			{
				numeratorText = value.Substring(0, slashIndex);
				denominatorText = value.Substring(slashIndex + 1);
			}
			return new ImGearRationalUInt(System.Convert.ToUInt32(numeratorText), System.Convert.ToUInt32(denominatorText));
		}
	}
}
