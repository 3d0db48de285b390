/*
 * Property attribute that holds a numeric range as two doubles; the values are stored as given,
 * and the constructor does not check that minValue is at most maxValue.
 */
using System;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = false)]
    internal class MinMaxValueAttribute: Attribute
    {
        public double MinValue { get; private set; }
        public double MaxValue { get; private set; }

        public MinMaxValueAttribute(double minValue, double maxValue)
        {
            MinValue = minValue;
            MaxValue = maxValue;
        }
    }
}
