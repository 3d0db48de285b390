/*
 * Numeric value type on anM that publishes one pattern, digits with an optional dot and fractional
 * digits; the length-limited M types below derive from it.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class nM : anM
   {
      internal static string[] sPatternValues = { "[0-9]+(\\.[0-9]+)?" };

      internal nM()
      {
      }
	
      internal nM( String newValue): base(newValue)
      {
         Validate();
      }

      internal nM(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal static int GetPatternCount()
      {
         return sPatternValues.Length;
      }

      /// <summary>
      /// Valid indexes run from 0 to GetPatternCount() minus one, which here is only 0; others
      /// throw IndexOutOfRangeException.
      /// </summary>
      internal static String GetPatternValue(int index)
      {
         return sPatternValues[index];
      }

      internal void Validate()
      {
      }
   }
}
