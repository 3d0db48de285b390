/*
 * Value type on n whose string and schema-string constructors reject values longer than four
 * characters.
 */
using System;


using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   internal class n__4 : n
   {
      internal n__4()
      {
      }
	
      internal n__4( String newValue): base(newValue)
      {
         Validate();
      }

      internal n__4(SchemaString newValue):base(newValue)
      {
         Validate();
      }

      internal void Validate()
      {
         // With the limit of 4, "9999" passes while "10000" throws; Validate reads the limit from
         // GetMaxLength.
         if (this.Value.Length > this.GetMaxLength())
         {
            throw new Exception("Value of n..4 is too long.");
         }
      }

      internal int GetMaxLength()
      { 
         return 4;
      }
   }
}
