/*
 * A SchemaString subtype that carries one stored pattern, "TO|OR", which callers read by index
 * through GetPatternCount and GetPatternValue. The constructors that take a value call Validate
 * after the base has taken it.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    internal class TOOR : SchemaString {

        // Constructors
        internal TOOR() {
        }

        internal TOOR(string newValue)
            : base(newValue) {
            Validate();
        }

        internal TOOR(SchemaString newValue)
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


        internal static String[] sPatternValues = { @"TO|OR" };
    }
}
