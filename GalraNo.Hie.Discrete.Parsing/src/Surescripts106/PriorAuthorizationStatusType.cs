/*
 * A string schema type built on SchemaString. The string and SchemaString constructors call
 * Validate after the base stores the value. A static pattern list is exposed by index.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
// Simple types
internal class PriorAuthorizationStatusType : SchemaString 
    {
        internal PriorAuthorizationStatusType()
        {
        }
 
        internal PriorAuthorizationStatusType(String newValue) : base(newValue)
        {
            Validate();
        }
        
        internal PriorAuthorizationStatusType(SchemaString newValue) : base(newValue)
        {
            Validate();
        }
        
        /// <summary>
        /// Holds one pattern, an alternation of five single letters, so GetPatternCount returns 1.
        /// GetPatternValue accepts only index 0; any other index throws IndexOutOfRangeException.
        /// </summary>
        internal static String[] sPatternValues = {
         "A|D|R|N|F", };
         
        internal static int GetPatternCount()
        {
            return PriorAuthorizationStatusType.sPatternValues.Length;
        }
        
        internal static String GetPatternValue(int index)
        {
            return PriorAuthorizationStatusType.sPatternValues[index];
        }

        
        internal void Validate()
        {
        }
    }
}
