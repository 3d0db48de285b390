/*
 * Exception raised when a schema value cannot be assigned or converted to another schema type,
 * carrying both values involved. The operand constructor uses a fixed message, while the wrapping
 * constructor leaves both operands null.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
//
//************************************************
//* This class exception is thrown when two specific types are not compatible.
//************************************************
//

    public class TypesIncompatibleException:SchemaTypeException 
    { 
        public TypesIncompatibleException(ISchemaType newobj1, ISchemaType newobj2) 
            : base("Incompatible schema-types" ) 
        { 
            object1 = newobj1; 
            object2 = newobj2; 
        }    

        public TypesIncompatibleException(System.Exception other) 
            : base( other ) 
        { } 
    
        protected ISchemaType object1;
        protected ISchemaType object2;
    }
}
