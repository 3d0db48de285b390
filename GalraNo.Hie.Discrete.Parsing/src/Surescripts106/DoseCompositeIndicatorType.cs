/*
 * Holds a SchemaString value for a dose composite indicator and exposes its allowed-value pattern
 * by index; constructors given a value call Validate after the base constructor runs.
 */
using System;

using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
	/// Generated from com.surescripts.webapp.sim.valueset._2012._07.Dose_Composite_Indicator
	/// </summary>
	internal class DoseCompositeIndicatorType: SchemaString
	{
		internal DoseCompositeIndicatorType() : base()
		{
		}

		internal DoseCompositeIndicatorType(System.String newValue) : base( newValue)
		{
			this.Validate();
		}

		internal DoseCompositeIndicatorType(SchemaString newValue) : base( newValue)
		{
			this.Validate();
		}

        /// <summary>
        /// A single alternation string, so GetPatternCount returns 1 and 0 is the only index
        /// GetPatternValue accepts without throwing.
        /// </summary>
        internal static string[] sPatternValues = 
        { "1|2|3|4"
		};

	    internal static int GetPatternCount()
	    {
	        return sPatternValues.Length;
	    }
	    internal static string GetPatternValue(int index)
	    {
	        return sPatternValues[index];
	    }

		internal void Validate()
		{

		}
    }
}
