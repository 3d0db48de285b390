using System;

using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// Holds meta-data for numeric values.
    /// 
    /// The maximum range restricts the total number of digits used. The minimum and maximum
    /// inclusive values restrict the allowed numeric range.
    ///
    /// Examples:
    /// XSD.NET  minInclusive   maxInclusive   totalDigits     Resulting Language Type
    /// xsd:byte -128           127             3              byte (Byte in VB)
    /// xsd:decimal /           /               16,2           decimal (Decimal in VB)
    ///
    /// @NotThreadSafe
    /// </summary>
    [Serializable]
    public class NumericConstraint : Constraint
    {
        /// <summary>
        /// Null on either side means that side is unbounded, e.g. xsd:decimal has no minInclusive
        /// or maxInclusive.
        /// </summary>
        private double? _MinValue;
        private double? _MaxValue;

        /// <summary>
        /// the minimum value
        /// </summary>
        public double? MinValue { get { return _MinValue; } }

        /// <summary>
        /// the maximum value
        /// </summary>
        public double? MaxValue { get { return _MaxValue; } }

        /// <summary>
        /// No check that minValue is at most maxValue; an inverted range is kept as given.
        /// </summary>
        internal NumericConstraint(Severity severity, CodedValue customMessage,
            double? minValue, double? maxValue) : base(severity, customMessage)
        {
            _MinValue = minValue;
            _MaxValue = maxValue;
        }
    }
}
