// Written for the build from its callers (ImGearJPEG2K): the library's string table, read by offset. The
// table is an embedded resource that the repository does not hold and that is hidden from a reader; it is
// not rebuilt, so every look-up stops here with an error (as 131's ResourceStrings does).
using System.Resources;

namespace Grades
{
    internal static class IMC
    {
        internal static string B(int offset)
        {
            throw new MissingManifestResourceException("The string table that holds resource string " + offset + " is not in the files.");
        }
    }
}
