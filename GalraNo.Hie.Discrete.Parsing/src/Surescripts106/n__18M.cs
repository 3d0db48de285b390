/*
 * Numeric value type on nM whose string-based constructors reject values longer than 18
 * characters.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class n__18M : nM
   {
      internal n__18M()
      {
      }
	
      internal n__18M( String newValue): base(newValue)
      {
         Validate();
      }

      internal n__18M(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal void Validate()
      {
         // A dot counts toward the limit, so 17 digits plus one dot fill all 18 characters and
         // pass, while one more character throws.
         if (this.Value.Length > this.GetMaxLength())
         {
            throw new Exception("Value of n..18M is too long.");
         }
      }

      internal int GetMaxLength()
      { 
         return 18;
      }
   }
}
