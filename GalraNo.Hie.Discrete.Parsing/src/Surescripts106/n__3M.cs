/*
 * Numeric value type on nM whose string-based constructors reject values longer than three
 * characters.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class n__3M : nM
   {
      internal n__3M()
      {
      }
	
      internal n__3M( String newValue): base(newValue)
      {
         Validate();
      }

      internal n__3M(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal void Validate()
      {
         // With the limit of 3, "9.5" passes while "12.5" (4 characters) throws.
         if (this.Value.Length > this.GetMaxLength())
         {
            throw new Exception("Value of n..3M is too long.");
         }
      }

      internal int GetMaxLength()
      { 
         return 3;
      }
   }
}
