using System;

namespace ImageGear.ART.Forms
{
    /// <summary>
    /// Converts from one measurement unit to another.
    /// </summary>
	class MeasurementUnitConverter
	{
		private MeasurementUnit unit;
		private ImageGear.Core.ImGearResolution resolution;
		private int aspectNumeratorX, aspectNumeratorY, aspectDenominatorX, aspectDenominatorY;

		/// <summary>
		/// Aspect ratio to covert from widths to pixels
		/// </summary>
		/// <value>The aspect numerator X.</value>
		public int AspectNumeratorX { get { return this.aspectNumeratorX; } }
		/// <summary>
		/// Aspect ratio to covert from widths to pixels
		/// </summary>
		/// <value>The aspect numerator Y.</value>
		public int AspectNumeratorY { get { return this.aspectNumeratorY; } }
		/// <summary>
		/// Aspect ratio to covert from widths to pixels
		/// </summary>
		/// <value>The aspect denominator X.</value>
		public int AspectDenominatorX { get { return this.aspectDenominatorX; } }
		/// <summary>
		/// Aspect ratio to covert from widths to pixels
		/// </summary>
		/// <value>The aspect denominator Y.</value>
		public int AspectDenominatorY { get { return this.aspectDenominatorY; } }

		/// <summary>
		/// Measurement unit.
		/// </summary>
		/// <value>The measurement unit.</value>
		public MeasurementUnit Unit { set { this.unit = value; } }

		/// <summary>
		/// Destination resolution.
		/// </summary>
		/// <value>The resolution.</value>
		public ImageGear.Core.IImGearResolution Resolution
		{
			set
			{
				resolution.Units = value.Units;
				resolution.XNumerator = value.XNumerator;
				resolution.XDenominator = value.XDenominator;
				resolution.YNumerator = value.YNumerator;
				resolution.YDenominator = value.YDenominator;
				// A resolution with both numerators zero would divide by zero later, so it falls
				// back to 300 dpi.
				if(resolution.XNumerator == 0 && resolution.YNumerator == 0)
				{
					resolution.XNumerator = 300;
					resolution.YNumerator = 300;
					resolution.XDenominator = resolution.YDenominator = 1;
					resolution.Units = ImageGear.Core.ImGearResolutionUnits.INCHES;
				}
				// A resolution with no absolute unit only carries the pixel shape, so the Y axis
				// is fixed at 300 dpi and X is scaled by the X/Y ratio.
				if(resolution.Units == ImageGear.Core.ImGearResolutionUnits.NO_ABS)
				{
					// For example, 2/1 by 1/1 gives 3e8*2/1 = 6e8, which over 1000000 is 600 dpi
					// against 300 dpi for Y.
					resolution.XNumerator = (int)((3e8 * ((double)resolution.XNumerator / (double)resolution.XDenominator))
						/ ((double)resolution.YNumerator/(double)resolution.YDenominator)); // pixel aspect ratio
					resolution.XDenominator = 1000000;
					resolution.YNumerator = 300000000;
					resolution.YDenominator = 1000000;
					resolution.Units = ImageGear.Core.ImGearResolutionUnits.INCHES;
				}
				// Apply reads these values as pixels per meter, matching the per-meter unit table.
				resolution.ConvertUnits(ImageGear.Core.ImGearResolutionUnits.METERS);
			}
		}

		/// <summary>
		/// Apply the conversion.
		/// </summary>
		public void Apply()
		{
			// Without a unit the previous aspect values stay as they are.
			if(unit != null)
			{
				aspectNumeratorX = aspectNumeratorY = unit.AspectNumerator;
				// The pixels per meter are rounded to a whole number before the multiply, so
				// fractional resolutions lose precision.
				aspectDenominatorX = unit.AspectDenominator * (int)Math.Round((double)resolution.XNumerator / (double)resolution.XDenominator);
				aspectDenominatorY = unit.AspectDenominator * (int)Math.Round((double)resolution.YNumerator / (double)resolution.YDenominator);
			}
		}
	}
}
