namespace GalraNo.Core
{
    /// <summary>Reading a plain value (an output parameter's, for one) the way NGValue reads a column.</summary>
    public static class IndicatorExtensions
    {
        /// <summary>A "Y"/"N" indicator value as a bool.</summary>
        public static bool GetIndicator(this object value)
        {
            return new NGValue(value).GetIndicator();
        }
    }
}
