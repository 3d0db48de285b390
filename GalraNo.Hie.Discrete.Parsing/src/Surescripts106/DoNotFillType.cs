/*
 * Wraps a schema string value for this type and exposes its allowed pattern values, kept in a
 * static array, through a count and an indexed lookup.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using GalraNo.Hie.Discrete.Parsing.Utils;
    
    internal class DoNotFillType : SchemaString
    {
    
        internal DoNotFillType(): base()
        {
        }
    
        internal DoNotFillType(string newValue): base(newValue)
        {
            this.Validate();
        }
    
        internal DoNotFillType(SchemaString newValue): base(newValue)
        {
            this.Validate();
        }
    
        internal static int GetPatternCount()
        {
            return sPatternValues.Length;
        }
    
        /// <summary>
        /// The index must be from 0 to GetPatternCount() minus 1. Index 0 returns "Y", and any
        /// other index throws IndexOutOfRangeException.
        /// </summary>
        internal static string GetPatternValue(int index)
        {
            return sPatternValues[index];
        }
    
        internal void Validate()
        {
        }
        internal static string[] sPatternValues = new string[] {
        "Y"};
    }
}
