namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;
    using GalraNo.Hie.Discrete.Parsing.Utils;

    /// <summary>
    ///
    ///		The DrugDBCode value is equal to the value in the DrugBrandName, DrugGenericName, or DrugGenericCoreName field.  Required to use asterisk for unknown values
    ///	
    ///  The Pattern Facet allows for restricting possible values to match a specific pattern. Its value must be a regular expression. The type type.
    /// </summary>
    /// <remarks>
    ///
    ///		The DrugDBCode value is equal to the value in the DrugBrandName, DrugGenericName, or DrugGenericCoreName field.  Required to use asterisk for unknown values
    ///	The Pattern Facet allows for restricting possible values to match a specific pattern. Its value must be a regular expression. The type type. Derived from xs:string. 
    ///
    /// XPath: DrugDBCodeQualifierType</remarks>
    internal class DrugDBCodeQualifierType : SchemaString
    {
        internal DrugDBCodeQualifierType() : base()
        {
        }

        internal DrugDBCodeQualifierType(System.String newValue)
            : base(newValue)
        {
            // Validate has an empty body, so an asterisk or any other string passes unchecked.
            Validate();
        }

        internal DrugDBCodeQualifierType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static int GetPatternCount()
        {
            // Returns 1; the seventeen qualifiers are one alternation, not separate entries.
            return sPatternValues.Length;
        }

        internal static System.String GetPatternValue(int index)
        {
            // Only index 0 is valid; any other index throws IndexOutOfRangeException.
            return sPatternValues[index];
        }

        internal void Validate()
        {
        }

        /// <remarks>This is a workaround for the fact that the generated code was trying to make a static readonly initialized list. 
        ///
        /// XPath: DrugDBCodeQualifierType</remarks>
        internal static string[] sPatternValues = new[] {
			"E|G|FD|FG|FI|FL|FM|FN|FS|MC|MD|MG|MM|SCD|SBD|BPC|GPC"
		}
        /// <summary>
        /// Single regular expression; codes such as SCD and SBD are alternatives within one string.
        /// </summary>
        ;
    }
}
