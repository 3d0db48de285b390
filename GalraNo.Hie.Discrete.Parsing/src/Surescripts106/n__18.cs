/*
 * Value type on n whose string and schema-string constructors reject values longer than 18
 * characters; the parameterless constructor skips the check.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class n__18 : n
   {
      internal n__18()
      {
      }
	
      internal n__18( String newValue): base(newValue)
      {
         Validate();
      }

      internal n__18(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal void Validate()
      {
         // An 18-character value passes, and a 19-character one throws a plain Exception that
         // names the type.
         if (this.Value.Length > this.GetMaxLength())
         {
            throw new Exception("Value of n..18 is too long.");
         }
      }

      internal int GetMaxLength()
      { 
         return 18;
      }
   }
}
