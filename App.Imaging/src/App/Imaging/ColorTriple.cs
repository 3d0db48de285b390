namespace App.Imaging
{
	/// <summary>
	/// Three colour components (a, b, c) as doubles, for the RGB and Lab conversions of
	/// LabColorMapEffect, with the component-wise arithmetic those conversions use.
	/// </summary>
	internal class ColorTriple
	{
		public double a;
		public double b;
		public double c;

		public void Add(double x, double y, double z)
		{
			a += x; b += y; c += z;
		}

		public void Subtract(double x, double y, double z)
		{
			a -= x; b -= y; c -= z;
		}

		public void Multiply(double x, double y, double z)
		{
			a *= x; b *= y; c *= z;
		}

		public void Divide(double x, double y, double z)
		{
			a /= x; b /= y; c /= z;
		}

		public void MultiplyBy(double scale)
		{
			Multiply(scale, scale, scale);
		}

		public void DivideBy(double scale)
		{
			Divide(scale, scale, scale);
		}

		/// <summary>
		/// Limits every component to min..max.
		/// </summary>
		public void Clamp(double min, double max)
		{
			a = a < min ? min : (a > max ? max : a);
			b = b < min ? min : (b > max ? max : b);
			c = c < min ? min : (c > max ? max : c);
		}
	}
}
