/*
 * Holds a denial reason code as a SchemaString and keeps its enumeration facet as a one-entry
 * static table; DeniedNewRxToFollowType builds this type for every DenialReasonCode child it
 * reads.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using GalraNo.Hie.Discrete.Parsing.Utils;

    /// <summary>
    /// An enumeration facet of "AA|AB|AC|AD|AE|AF|AG|AH|AJ|AK|AL|AM|AN|AO|AP".
    /// </summary>
    internal class DenialReasonCodeType3 : SchemaString
    {
    	#region Constants
    	#endregion

    	#region Constructors
    	internal DenialReasonCodeType3():base()
    	{
    	}

    	internal DenialReasonCodeType3(string newValue):base(newValue)
    	{
    		this.Validate();
    	}

    	internal DenialReasonCodeType3(SchemaString newValue):base(newValue)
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
    	/// Only index 0 exists, so any other index throws IndexOutOfRangeException; the entry lists
    	/// fifteen codes, one fewer than DenialReasonCodeType2.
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
            @"AA|AB|AC|AD|AE|AF|AG|AH|AJ|AK|AL|AM|AN|AO|AP"
        };
    	#endregion
    }
}
