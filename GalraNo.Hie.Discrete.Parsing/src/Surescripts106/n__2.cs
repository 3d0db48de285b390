/*
 * Value type on n whose string and schema-string constructors reject values longer than two
 * characters.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class n__2 : n
   {
      internal n__2()
      {
      }
	
      internal n__2( String newValue): base(newValue)
      {
         Validate();
      }

      internal n__2(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal void Validate()
      {
         // With the limit of 2, "12" and "7" pass while "123" throws a plain Exception.
         if (this.Value.Length > this.GetMaxLength())
         {
            throw new Exception("Value of n..2 is too long.");
         }
      }

      internal int GetMaxLength()
      { 
         return 2;
      }
   }
}
