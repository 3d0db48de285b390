using System;

namespace GalraNo.Interfaces.Installation.Windows
{
    public static class OsVersionManager
    {
        /// <summary>True on 64-bit Windows, where 32-bit programs' registry keys sit under Wow6432Node.</summary>
        public static bool Is64BitOperatingSystem
        {
            get { return Environment.Is64BitOperatingSystem; }
        }
    }
}
