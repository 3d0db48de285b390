/*
 * Converts a database server name into a segment that fits in a dotted service name, and back, by
 * swapping backslash and '#'.
 */
namespace GalraNo.Interfaces.MRI.Helpers
{
    public class RosettaDatabaseNameHelper
    {
        public static string GetDatabaseServerNameFromSegment(string serverSegment)
        {
            return ReAddDatabaseSlash(serverSegment);
        }

        public static string GetDatabaseServerSegmentFromName(string serverName)
        {
            return RemoveDatabaseSlash(serverName);
        }

        /// <summary>
        /// For example, "SRV\SQL" becomes "SRV#SQL". The round trip returns the original text only
        /// when it had no '#' to begin with.
        /// </summary>
        public static string RemoveDatabaseSlash(string startString)
        {
            return startString.Replace('\\', '#');
        }

        public static string ReAddDatabaseSlash(string startString)
        {
            return startString.Replace('#', '\\');
        }
   }
}
