/*
 * Exception for a value that cannot be converted, carrying both the value and the target. The
 * message embeds the value's string form and the target's runtime type name, so an int 5 aimed at
 * a date reads "Value '5' could not be converted to type SchemaDate". The target must not be null,
 * because its type name is read while the message is built.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
//
//************************************************
//* This class exception is thrown when one value cannot be converted to another type
//************************************************
//

    public class ValuesNotConvertableException : SchemaTypeException
    {
        public ValuesNotConvertableException(ISchemaType newobj1, ISchemaType newobj2) 
            : base( string.Format("Value '{0}' could not be converted to type {1}", newobj1, newobj2.GetType().Name) ) 
        { 
            object1 = newobj1; 
            object2 = newobj2; 
        }    

        public ValuesNotConvertableException(System.Exception other) 
            : base( other ) 
        { } 

        protected ISchemaType object1;
        protected ISchemaType object2;
    }
}
