using System.Resources;

namespace A
{
    /// <summary>
    /// The library's hidden string table, read by number (the EXIF-in-XMP and paged-text schemas take their
    /// property names from it). The table itself is not in the files (and is not to be rebuilt), so every
    /// look-up stops here with an error.
    /// </summary>
    internal static class ICD
    {
        internal static string B(int id)
        {
            throw new MissingManifestResourceException("The string table that holds resource string " + id + " is not in the files.");
        }
    }
}
