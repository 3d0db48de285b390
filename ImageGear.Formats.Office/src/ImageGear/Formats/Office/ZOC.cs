/*
 * Holds a numeric value with a YOC spacing type, starting at 0.0 and YOC.A.
 */
namespace ImageGear.Formats.Office
{
	internal class ZOC
	{
		private double value;

		private YOC spacingType;

		public double Value
		{
			get
			{
				return this.value;
			}
			set
			{
				this.value = value;
			}
		}

		public YOC SpacingType
		{
			get
			{
				return spacingType;
			}
			set
			{
				spacingType = value;
			}
		}

		public ZOC()
		{
			Value = 0.0;
			SpacingType = YOC.A;
		}
	}
}
