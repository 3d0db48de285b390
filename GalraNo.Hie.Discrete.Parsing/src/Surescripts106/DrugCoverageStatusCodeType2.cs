namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;
    using GalraNo.Hie.Discrete.Parsing.Utils;

    /// <summary>
    ///
    ///					Required.
    ///				
    ///  The Pattern Facet allows for restricting possible values to match a specific pattern. Its value must be a regular expression. The type type.
    /// </summary>
    /// <remarks>
    ///					Required.
    ///				The Pattern Facet allows for restricting possible values to match a specific pattern. Its value must be a regular expression. The type type. Derived from xs:string. 
    ///
    /// XPath: DrugCoverageStatusCodeType2</remarks>
    internal class DrugCoverageStatusCodeType2 : SchemaString
    {
        internal DrugCoverageStatusCodeType2() : base()
        {
        }

        internal DrugCoverageStatusCodeType2(System.String newValue)
            : base(newValue)
        {
            // Validate has an empty body, so the value is stored even when it matches no code in
            // sPatternValues.
            Validate();
        }

        internal DrugCoverageStatusCodeType2(SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        internal static int GetPatternCount()
        {
            // Returns 1, because all eleven codes share one alternation string.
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
        /// XPath: DrugCoverageStatusCodeType2</remarks>
        internal static string[] sPatternValues = new[] {
			"PR|AP|PA|NF|NR|DC|UN|ST|SI|CP|SP"
		}
        /// <summary>
        /// Same eight codes as DrugCoverageStatusCodeType plus SI, CP and SP, kept as a single
        /// regular expression.
        /// </summary>
        ;
    }
}
