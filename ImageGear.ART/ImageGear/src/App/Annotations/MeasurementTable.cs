/*
 * Builds a fixed lookup from each Measurement value to a UnitSpec holding two strings from
 * StringTable and a pair of integers.
 */
using System.Collections.Generic;
using ImageGear.ART.NotateXpress.Xml;

namespace App.Annotations
{
	/// <summary>
	/// Each Measurement key appears exactly once, for fourteen entries in all; Dictionary.Add
	/// throws on a repeated key, so adding an entry for an existing unit would make the constructor
	/// fail.
	/// </summary>
	internal class MeasurementTable : Dictionary<Measurement, UnitSpec>
	{
		public MeasurementTable()
		{
			Add(Measurement.Inches, new UnitSpec(StringTable.GetString2(4131), StringTable.GetString2(2668), 78740, 2000));
			Add(Measurement.Feet, new UnitSpec(StringTable.GetString2(1549), StringTable.GetString2(2663), 6562, 2000));
			Add(Measurement.Yards, new UnitSpec(StringTable.GetString2(4144), StringTable.GetString2(2682), 2187, 2000));
			Add(Measurement.Miles, new UnitSpec(StringTable.GetString2(4155), StringTable.GetString2(2696), 62, 100000));
			Add(Measurement.Micrometers, new UnitSpec(StringTable.GetString2(4166), StringTable.GetString2(4189), 1000000, 1));
			Add(Measurement.Millimeters, new UnitSpec(StringTable.GetString2(4194), StringTable.GetString2(2748), 1000, 1));
			Add(Measurement.Centimeters, new UnitSpec(StringTable.GetString2(4217), StringTable.GetString2(2774), 100, 1));
			Add(Measurement.Decimeters, new UnitSpec(StringTable.GetString2(4240), StringTable.GetString2(2798), 10, 1));
			// Among the metric entries, Meters has 1 and 1; the first integer grows by powers of
			// ten for Decimeters through Micrometers, and the second grows for Dekameters and
			// Kilometers.
			Add(Measurement.Meters, new UnitSpec(StringTable.GetString2(4261), StringTable.GetString2(2814), 1, 1));
			Add(Measurement.Dekameters, new UnitSpec(StringTable.GetString2(4274), StringTable.GetString2(2836), 1, 10));
			Add(Measurement.Kilometers, new UnitSpec(StringTable.GetString2(4295), StringTable.GetString2(2862), 1, 1000));
			// Pixels is the only entry whose two integers are both zero.
			Add(Measurement.Pixels, new UnitSpec(StringTable.GetString2(4316), StringTable.GetString2(2658), 0, 0));
			Add(Measurement.Points, new UnitSpec(StringTable.GetString2(3252), StringTable.GetString2(4329), 5669280, 2000));
			Add(Measurement.Twips, new UnitSpec(StringTable.GetString2(4334), StringTable.GetString2(4345), 113385600, 2000));
		}
	}
}
