namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    //
    //************************************************
    //* This class contains format specifiers for formattable types
    //************************************************
    //

    internal class FormatSpecifiers
    {
        /// <summary>
        /// Allows up to 29 fractional digits, no grouping and at least one integer digit. 0.5
        /// prints as "0.5" and 3.0 as "3".
        /// </summary>
        public static readonly string DecimalNumberFormat = "###############################0.#############################";
    }
}
