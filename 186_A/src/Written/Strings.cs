// Written from its callers (part 186): no file of the part holds this class. It is a table of the part's
// own strings under short names (the VML shape attributes OTC copies, the connector path QTC names, the
// sample text NTC measures a first line with). The table and its loader are not in the files, and the part
// hides its strings from a reader, so no value is written here: each field is left for the table's loader
// to set and stays null.
namespace A
{
    internal static class Strings
    {
        public static readonly string VB;

        public static readonly string cc;

        public static readonly string DB;

        public static readonly string EB;

        public static readonly string hB;

        public static readonly string YB;

        public static readonly string bj;

        public static readonly string kb;

        public static readonly string Aj;
    }
}
