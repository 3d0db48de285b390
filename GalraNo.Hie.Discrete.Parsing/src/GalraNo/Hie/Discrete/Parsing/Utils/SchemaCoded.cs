namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    //
    //************************************************
    //* Coded string schema type class: a string restricted to a list of codes
    //************************************************
    //

    public class SchemaCoded : SchemaString
    {
        public SchemaCoded()
        {
        }

        public SchemaCoded(string newvalue)
            : base(newvalue)
        {
        }

        public SchemaCoded(SchemaString newvalue)
            : base(newvalue)
        {
        }

        public override object Clone()
        {
            return new SchemaCoded(this);
        }
    }
}
