/*
 * Numeric value type on nM whose string-based constructors reject values longer than two
 * characters.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class n__2M : nM
   {
      internal n__2M()
      {
      }
	
      internal n__2M( String newValue): base(newValue)
      {
         Validate();
      }

      internal n__2M(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal void Validate()
      {
         // The decimal point counts, so "9.5" has 3 characters and throws while "95" passes.
         if (this.Value.Length > this.GetMaxLength())
         {
            throw new Exception("Value of n..2M is too long.");
         }
      }

      internal int GetMaxLength()
      { 
         return 2;
      }
   }
}
