using System.Collections.Generic;

namespace ImageGear.ART.Windows.Controls
{
	/// <summary>
	/// Summary description for MeasurementUnitCollection.
	/// </summary>
	internal class MeasurementUnitCollection : Dictionary<string, MeasurementUnit>
	{
		//
		// Constructor
		//

		public MeasurementUnitCollection()
		{
			// {m / 1000} = km, dkm, m, dm, cm, mm, µm

			// The "Add" key is a display name.
			Add("in", new MeasurementUnit("Inches", "in", 100000 * 100 / 127, 2000));

            // The last two arguments act as a ratio of units per meter: m is 1/1, mm 1000/1, km
            // 1/1000. For inches, integer division makes 10,000,000/127 equal 78740, and
            // 78740/2000 is 39.37 inches per meter.
            Add("ft", new MeasurementUnit("Feet", "ft", 6562, 2000));
			Add("yd", new MeasurementUnit("Yards", "yd", 2187, 2000));
			Add("mi", new MeasurementUnit("Miles", "mi", 62, 100000));
			Add("µm", new MeasurementUnit("Micrometers", "µm", 1000000, 1));
			Add("mm", new MeasurementUnit("Millimeters", "mm", 1000, 1));
			Add("cm", new MeasurementUnit("Centimeters", "cm", 100, 1));
			Add("dm", new MeasurementUnit("Decimeters", "dm", 10, 1));
			Add("m", new MeasurementUnit("Meters", "m", 1, 1));
			Add("dkm", new MeasurementUnit("Dekameters", "dkm", 1, 10));
			Add("km", new MeasurementUnit("Kilometers", "km", 1, 1000));
		}
	}
}
