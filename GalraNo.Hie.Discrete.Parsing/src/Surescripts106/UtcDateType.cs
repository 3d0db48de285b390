/*
 * A SchemaDateTime subtype. Its string constructor goes through SchemaDateTime.Parse, so null
 * gives a null value, "" an empty one, and text under ten characters throws StringParseException.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    internal class UtcDateType : SchemaDateTime {

        // Constructors
        internal UtcDateType() {
        }
        internal UtcDateType(string newValue) : base(newValue) {
            Validate();
        }
        internal UtcDateType(SchemaDateTime newValue)  : base(newValue) {
            Validate();
        }

        internal void Validate() {
        }
    }
}
