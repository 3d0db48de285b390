namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    //
    //************************************************
    //* Checks shared by all schema value types
    //************************************************
    //

    public static class SchemaTypeExtensions
    {
        /// <summary>
        /// True for a missing value (no object, no node) and for one without text.
        /// </summary>
        public static bool IsNullOrEmpty(this ISchemaType value)
        {
            return value == null || value.IsNull() || value.IsEmpty();
        }
    }
}
