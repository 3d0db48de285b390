// Written from its callers (part 186): no file of the part holds this class. Formatting.K passes
// Exttext.Namespace to CSC.P where the table cell borders (NPC) pass an id read from the hidden string
// table JZC; the table that holds it is not in the files and the part hides its strings from a reader, so
// no value is written here: the field is left for the table's loader to set; as it is not here,
// the class's start stops with an error (as every look-up of JZC does).
namespace A
{
    internal static class Exttext
    {
        static Exttext()
        {
            throw new System.Resources.MissingManifestResourceException("The part's string table is not in the files.");
        }

        public static readonly string Namespace;
    }
}
