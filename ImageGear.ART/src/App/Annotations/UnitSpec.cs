namespace App.Annotations
{
    /// <summary>
    /// One row of MeasurementTable: a unit's name, its short name, and how many of the unit make a metre,
    /// as Numerator / Denominator (e.g. inches 78740 / 2000, millimetres 1000 / 1).
    /// </summary>
    internal class UnitSpec
    {
        internal readonly string Name;
        internal readonly string Abbreviation;
        internal readonly int Numerator;
        internal readonly int Denominator;

        public UnitSpec(string name, string abbreviation, int numerator, int denominator)
        {
            Name = name;
            Abbreviation = abbreviation;
            Numerator = numerator;
            Denominator = denominator;
        }
    }
}
