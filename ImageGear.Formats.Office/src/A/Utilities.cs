// Written from its callers (part 186): no file of the part holds this class. The sheet's text span KOC
// makes its "span" element in the namespace Utilities.SPECIAL_NATESPACE. Which namespace that is is in no
// file (the page's other elements are made in a namespace read from the hidden string table JZC), so the
// field is left for the loader of the part's strings to set; as it is not here,
// the class's start stops with an error (as every look-up of JZC does).
namespace A
{
    internal static class Utilities
    {
        static Utilities()
        {
            throw new System.Resources.MissingManifestResourceException("The part's string table is not in the files.");
        }

        public static readonly string SPECIAL_NATESPACE;
    }
}
