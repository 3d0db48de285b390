// Stands in for the PDF part's hidden string table (A.YBD, read by number from ImGearPDF). The
// table itself is not in the files (and is not to be rebuilt), so every look-up stops here with an
// error, as 131's ResourceStrings does.
using System.Resources;

namespace A
{
    internal static class YBD
    {
        public static string B(int id)
        {
            throw new MissingManifestResourceException("The string table that holds resource string " + id + " is not in the files.");
        }
    }
}
