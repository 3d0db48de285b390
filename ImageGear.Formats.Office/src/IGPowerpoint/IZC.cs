// Written for the build from its caller (JZC's start, part 186): the loader of the part's string table, which
// reads the table from the part's embedded resource. The resource is not in the repository and is hidden from a
// reader; it is not rebuilt and not read, so the load stops here with an error and every look-up of the table
// stops at JZC's start (as 047's JZD and 131's string tables do).
using System.IO;
using System.Resources;

namespace IGPowerpoint
{
    internal static class IZC
    {
        internal static byte[] H(Stream stream)
        {
            throw new MissingManifestResourceException("The part's string table is not in the files.");
        }
    }
}
