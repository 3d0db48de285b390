namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;
    using GalraNo.Hie.Discrete.Parsing.Utils;

    /// <summary>
    ///  The Pattern Facet allows for restricting possible values to match a specific pattern. Its value must be a regular expression. The type type.
    /// </summary>
    /// <remarks>The Pattern Facet allows for restricting possible values to match a specific pattern. Its value must be a regular expression. The type type. Derived from xs:string. 
    ///
    /// XPath: DrugCoverageStatusCodeType</remarks>
    internal class DrugCoverageStatusCodeType : SchemaString
    {
        /// <summary>
        /// Creates an instance with no value; Validate is not run here.
        /// </summary>
        internal DrugCoverageStatusCodeType() : base()
        {
        }

        internal DrugCoverageStatusCodeType(System.String newValue)
            : base(newValue)
        {
            // Validate has an empty body, so any string is accepted, including codes outside
            // sPatternValues.
            Validate();
        }

        internal DrugCoverageStatusCodeType(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static int GetPatternCount()
        {
            // The array holds one alternation pattern, so this returns 1 rather than the number of
            // codes.
            return sPatternValues.Length;
        }

        internal static System.String GetPatternValue(int index)
        {
            return sPatternValues[index];
        }

        internal void Validate()
        {
        }

        /// <remarks>This is a workaround for the fact that the generated code was trying to make a static readonly initialized list. 
        ///
        /// XPath: DrugCoverageStatusCodeType</remarks>
        internal static string[] sPatternValues = new[] {
			"PR|AP|PA|NF|NR|DC|UN|ST"
		}
        /// <summary>
        /// Single regular expression listing eight coverage codes; callers that test against it see
        /// the whole alternation as one entry.
        /// </summary>
        ;
    }
}
