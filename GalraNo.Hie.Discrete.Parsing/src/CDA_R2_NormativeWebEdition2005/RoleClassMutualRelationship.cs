/*
 * Holds a schema string with no list of allowed values. Both constructors that take a value call
 * Validate, but its body is empty, so it rejects nothing.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    public class RoleClassMutualRelationship: Utils.SchemaString
    {
        public RoleClassMutualRelationship()
            : base()
        {
        }

        public RoleClassMutualRelationship(string newValue)
            : base(newValue)
        {
            Validate();
        }

        public RoleClassMutualRelationship(Utils.SchemaString newValue)
            : base(newValue)
        {
            Validate();
        }

        public void Validate()
        {
        }
    }
}
