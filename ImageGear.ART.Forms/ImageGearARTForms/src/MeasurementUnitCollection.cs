/*
 * Builds a lookup of length units keyed by abbreviation; each unit holds its name, abbreviation
 * and a ratio that the converter combines with a pixels-per-meter resolution.
 */
using System.Collections.Generic;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Represents collection of MeasurementUnit objects.
	/// </summary>
	class MeasurementUnitCollection : Dictionary<string, MeasurementUnit>
	{
		/// <summary>
		/// Initializes a new instance of the MeasurementUnitCollection class.
		/// </summary>
		public MeasurementUnitCollection()
		{
			// Each ratio is units per meter, so 78740/2000 gives 39.37 inches and 1/1000 gives a
			// thousandth of a kilometer; Apply multiplies the denominator by pixels per meter.
			Add("in", new MeasurementUnit("Inches", "in", 78740, 2000));
			Add("ft", new MeasurementUnit("Feet", "ft", 6562, 2000)); 
			Add("yd", new MeasurementUnit("Yards", "yd", 2187, 2000));
			Add("mi", new MeasurementUnit("Miles", "mi", 62, 100000));
			Add("µm", new MeasurementUnit("Micrometers", "µm", 1000000, 1));
			Add("mm", new MeasurementUnit("Millimeters", "mm", 1000, 1));
			Add("cm", new MeasurementUnit("Centimeters", "cm",   100, 1));
			Add("dm", new MeasurementUnit("Decimeters", "dm", 10, 1));
			Add("m",  new MeasurementUnit("Meters", "m", 1, 1));
			Add("dkm",new MeasurementUnit("Dekameters", "dkm", 1, 10));
			Add("km", new MeasurementUnit("Kilometers", "km", 1, 1000));
        }
	}
}
