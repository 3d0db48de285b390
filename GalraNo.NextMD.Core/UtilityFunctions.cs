using System;
using System.IO;

namespace GalraNo.NextMD.Core
{
    public static class UtilityFunctions
    {
        /// <summary>
        /// Returns the path to the executable's folder
        /// </summary>
        /// <param name="appendFinalDirSep">If true, a directory separator will be added to the end of the returned path </param>
        /// <returns>The executable's folder.</returns>
        public static String GetExecutableFolder(bool appendFinalDirSep)
        {
            String tmpPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            if (appendFinalDirSep)
                tmpPath += Path.DirectorySeparatorChar.ToString();
            return tmpPath;
        }
    }
}
