using System.Resources;

namespace ImageGear.Processing.Internal
{
    /// <summary>
    /// The library's hidden string table, read by number. The table itself is not in the files (and is not to be
    /// rebuilt), so every look-up stops here with an error.
    /// </summary>
    static class ResourceStrings
    {
        public static string Get(int id)
        {
            throw new MissingManifestResourceException("The string table that holds resource string " + id + " is not in the files.");
        }
    }
}
