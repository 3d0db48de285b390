/*
 * Pairs a separator type with its implementation and chooses between that separator's plain or
 * terminator strings.
 */
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.MessageComponents
{
	internal sealed class SepEnc
	{
		internal Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType eSep;
		internal SeparatorImpl pSep;
		/// <summary>
		/// When true, Value and Replacement return pSep's terminator strings instead of its plain
		/// separator strings.
		/// </summary>
		internal bool bTerm;

		internal string Value
		{ 
			get 
			{
				return (bTerm) ? pSep.Terminator : pSep.Value; 
			}
		}
        
		internal string Replacement
		{ 
			get 
			{
				return (bTerm) ? pSep.ReplacementTerminator : pSep.Replacement; 
			}
		}
        
		/// <summary>
		/// Constructor
		/// </summary>
		internal SepEnc(Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType eSep, 
			SeparatorImpl pSep, bool bTerm)
		{
			this.eSep		= eSep;
			this.pSep       = pSep;
			this.bTerm      = bTerm;
		}
	}
}
