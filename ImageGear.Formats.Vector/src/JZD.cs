// Written for the build from its callers (the SVG document classes of this part): the library's string table,
// read by offset. The table is an embedded resource that the repository does not hold and that is hidden from
// a reader; it is not rebuilt, so every look-up stops here with an error (as 131's ResourceStrings does).
using System.Resources;

namespace A
{
    internal static class JZD
    {
        internal static string B(int offset)
        {
            throw new MissingManifestResourceException("The string table that holds resource string " + offset + " is not in the files.");
        }
    }
}
