/*
 * A SchemaString subtype with an empty pattern table, so GetPatternCount returns 0 and any
 * GetPatternValue call throws IndexOutOfRangeException. UsernameTokenType uses it for the text of
 * Username and Nonce elements.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    internal class an__35 : SchemaString {

        // Constructors
        internal an__35() {
        }

        internal an__35(string newValue)
            : base(newValue) {
            Validate();
        }

        internal an__35(SchemaString newValue)
            : base(newValue) {
            Validate();
        }

        internal static Int32 GetPatternCount() {
            return sPatternValues.Length;
        }

        internal static String GetPatternValue(Int32 index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }


        internal static String[] sPatternValues = { };
    }
}
