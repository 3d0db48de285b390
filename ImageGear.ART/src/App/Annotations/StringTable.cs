using System.Resources;

namespace App.Annotations
{
    /// <summary>
    /// The library's hidden string table, read by number (the annotation converters compare and name their
    /// values by it). The table itself is not in the files (and is not to be rebuilt), so every look-up stops
    /// here with an error.
    /// </summary>
    internal static class StringTable
    {
        internal static string ReadString(int id)
        {
            throw new MissingManifestResourceException("The string table that holds resource string " + id + " is not in the files.");
        }

        internal static string GetString2(int id)
        {
            throw new MissingManifestResourceException("The string table that holds resource string " + id + " is not in the files.");
        }
    }
}
