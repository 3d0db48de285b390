/*
 * Holds a string value for the SourceQualifierType schema type and carries one pattern, an
 * alternation of three two-character codes, which callers read through GetPatternCount and
 * GetPatternValue.
 */
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
//
// XML Schema Definition.
//
// Namespace: http://www.surescripts.com/messaging
// Location: .\surescripts_1514_v106\SCRIPTSchema\Surescripts_SCRIPT.xsd
//

#region SourceQualifierType
internal class SourceQualifierType : SchemaString {
    internal SourceQualifierType() {}
    /// <summary>
    /// Both value constructors pass the value to the SchemaString base and then call Validate; the
    /// parameterless one skips Validate.
    /// </summary>
    internal SourceQualifierType(string newValue) : base(newValue) {
        Validate();
    }
    internal SourceQualifierType(SchemaString newValue) : base(newValue) {
        Validate();
    }
    #region Pattern checking

    // Access to the defined patterns.
    // ---------------------------
    internal static int GetPatternCount() {
        return sPatternValues.Length;
    }

    internal static string GetPatternValue(int index) {
        // The array holds a single entry, so only index 0 is valid; any other index throws
        // IndexOutOfRangeException.
        return sPatternValues[index];
    }

    // Declare the pattern values
    static internal string[] sPatternValues = {
        @"PC|P2|PY"
    };
    #endregion
    #region Validation
    internal void Validate() {
    }
    #endregion
}
#endregion
} // Types
