/*
 * Wraps a schema string value for a measurement data qualifier and publishes a static pattern list
 * that callers can read by count and by index.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class MeasurementDataQualifierType
        : SchemaString
    {
        #region Constructors

        internal MeasurementDataQualifierType()
        {
        }

        internal MeasurementDataQualifierType(string newValue)
            : base(newValue)
        {
            this.Validate();
        }

        internal MeasurementDataQualifierType(SchemaString newValue)
            : base(newValue)
        {
            this.Validate();
        }

        #endregion

        #region Methods

        internal static int GetPatternCount()
        {
            return sPatternValues.Length;
        }

        /// <summary>
        /// The index must be below GetPatternCount; here only 0 is valid, and any other index makes
        /// the array access throw.
        /// </summary>
        internal static string GetPatternValue(int index)
        {
            return sPatternValues[index];
        }

        internal void Validate()
        {
        }

        #endregion

        #region Variables

        /// <summary>
        /// One string holds all four alternatives, so GetPatternCount returns 1, not 4.
        /// </summary>
        internal static string[] sPatternValues = new string[] { @"1|2|3|4" };

        #endregion
    }
}
