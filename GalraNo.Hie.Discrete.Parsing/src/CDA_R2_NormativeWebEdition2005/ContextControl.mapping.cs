/*
 * Has the same constructors as the other schema string types, but Validate has an empty body, so
 * any value passed to either value constructor is accepted unchecked.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using System.Xml.Schema;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    public class ContextControl : SchemaString
    {
        // Default Constructor
        public ContextControl()
        {
        }

        // Constructor
        public ContextControl(string newValue) : base(newValue)
        {
            Validate();
        }

        // Constructor
        public ContextControl(SchemaString newValue) : base(newValue)
        {
            Validate();
        }

        public void Validate()
        {
        }
    };
}
