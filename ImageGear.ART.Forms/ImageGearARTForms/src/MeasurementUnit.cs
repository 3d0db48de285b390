/*
 * Holds a measurement unit's name, alias and a numerator/denominator ratio, all fixed at
 * construction. ToString shows the name followed by the alias in parentheses.
 */
namespace ImageGear.ART.Forms
{
	internal class MeasurementUnit
	{
		private string name;
		private string alias;
		private int aspectNumerator;
		private int aspectDenominator;

		public MeasurementUnit(string name, string alias, int aspectNumerator, int aspectDenominator)
		{
			this.alias = alias;
			this.name = name;
			this.aspectNumerator = aspectNumerator;
			this.aspectDenominator = aspectDenominator;
		}

		public int AspectNumerator
		{
			get { return aspectNumerator; }
		}

		public int AspectDenominator
		{
			get { return aspectDenominator; }
		}

		public string Alias
		{
			get { return alias; }
		}

		public override string ToString()
		{
			return name + " (" + alias + ")";
		}
	}
}
