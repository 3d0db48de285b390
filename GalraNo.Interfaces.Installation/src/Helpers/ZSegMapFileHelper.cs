/*
 * Combines a folder path with the zsegmap.xml file name to give that file's full path.
 */
using System.IO;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class ZSegMapFileHelper
    {
        public static readonly string ZSegMapFileName = "zsegmap.xml";

        public static string CreateFullPath(string partialPath)
        {
            return Path.Combine(partialPath, ZSegMapFileName);
        }
    }
}
