// Written from its callers (part 186): no file of the part holds this class. It is a table of the part's
// own strings under short names (the VML shape attributes OTC copies, the connector path QTC names, the
// sample text NTC measures a first line with). The table and its loader are not in the files, and the part
// hides its strings from a reader, so no value is written here: each field is left for the table's loader
// to set; as it is not here, the class's start stops with an error (as every look-up of JZC does).
namespace A
{
    internal static class Strings
    {
        static Strings()
        {
            throw new System.Resources.MissingManifestResourceException("The part's string table is not in the files.");
        }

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
