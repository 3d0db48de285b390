/*
 * Holds a denial reason code as a SchemaString and keeps its enumeration facet as a one-entry
 * static table, read through GetPatternCount and GetPatternValue; the two value constructors call
 * Validate after the base stores the value.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using GalraNo.Hie.Discrete.Parsing.Utils;

    /// <summary>
    /// An enumeration facet of "AA|AB|AC|AD|AE|AF|AG|AH|AJ|AK|AL|AM|AN|AO|AP|AQ".
    /// </summary>
    internal class DenialReasonCodeType2 : SchemaString
    {
    	#region Constants
    	#endregion

    	#region Constructors
    	internal DenialReasonCodeType2():base()
    	{
    	}

    	internal DenialReasonCodeType2(string newValue):base(newValue)
    	{
    		this.Validate();
    	}

    	internal DenialReasonCodeType2(SchemaString newValue):base(newValue)
    	{
    		this.Validate();
    	}
    	#endregion

    	#region Static
    	internal static int GetPatternCount()
    	{
    		return sPatternValues.Length;
    	}

    	/// <summary>
    	/// Indexes sPatternValues directly, so any index other than 0 throws
    	/// IndexOutOfRangeException; the single entry lists all sixteen codes joined by bars.
    	/// </summary>
    	internal static string GetPatternValue(int index)
    	{
    		return sPatternValues[index];
    	}

    	#endregion

    	#region Methods
    	internal void Validate()
    	{
            // xsd:restriction
    	}
    	#endregion

    	#region Data
        internal static string[] sPatternValues = new string[1]
        {
            @"AA|AB|AC|AD|AE|AF|AG|AH|AJ|AK|AL|AM|AN|AO|AP|AQ"
        };
    	#endregion
    }
}
