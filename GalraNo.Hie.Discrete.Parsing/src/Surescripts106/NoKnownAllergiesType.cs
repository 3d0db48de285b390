/*
 * Wraps a schema string value and publishes a fixed pattern list, here the single Y-or-N
 * alternation, by count and index.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class NoKnownAllergiesType : SchemaString
   {
      internal static string[] sPatternValues = { "Y|N" };

      internal NoKnownAllergiesType()
      {
      }
	
      internal NoKnownAllergiesType( String newValue): base(newValue)
      {
         Validate();
      }

      internal NoKnownAllergiesType(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal static int GetPatternCount()
      {
         return sPatternValues.Length;
      }

      /// <summary>
      /// Index must lie between 0 and GetPatternCount() minus one; any other index makes the array
      /// indexer throw IndexOutOfRangeException.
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
