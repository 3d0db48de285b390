/*
 * A string value type for state codes. Its pattern table holds one alternation of two-letter
 * codes, exposed through static GetPatternCount and GetPatternValue, which hide base members of
 * the same name.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;

    class StateCodes : Parsing.Utils.SchemaString
    {
        internal StateCodes()
        {
        }

        internal StateCodes(String newValue) : base(newValue)
        {
            Validate();
        }

        internal StateCodes(Parsing.Utils.SchemaString newValue) : base(newValue) {
            Validate();
        }

        /// <summary>
        /// Returns 1, since sPatternValues has a single entry; GetPatternValue accepts only index 0
        /// and throws IndexOutOfRangeException otherwise.
        /// </summary>
        internal static new int GetPatternCount()
        {
            return sPatternValues.Length;
        }

        internal static new String GetPatternValue(int index)
        {
            return sPatternValues[index];
        }

        internal void Validate()
        {

        }

        internal static String[] sPatternValues = {
            "AA|AE|AP|AL|AK|AZ|AR|AS|CA|CO|CT|DE|DC|FM|FL|GA|GU|HI|ID|IL|IN|IA|KS|KY|LA|ME|MH|MD|MA|MI|MN|MS|MO|MT|NE|NV|NH|NJ|NM|NY|NC|ND|MP|OH|OK|OR|PW|PA|PR|RI|SC|SD|TN|TX|UT|VT|VA|VI|WA|WV|WI|WY|AB|BC|MB|NB|NF|NS|NT|NU|ON|PE|QC|SK|YT"
        };
    }
}
