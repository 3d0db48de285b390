using System;
using Microsoft.Win32;

namespace GalraNo.iFX.OSHelpers
{
    /// <summary>The name of the operating system, as shown to users.</summary>
    public static class WindowsOSInformation
    {
        /// <summary>The Windows product name (e.g. "Windows Server 2012 R2 Standard"), else the OS version text.</summary>
        public static string GetOSName()
        {
            try
            {
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\Windows NT\CurrentVersion"))
                {
                    object name = key == null ? null : key.GetValue("ProductName");
                    if (name != null)
                    {
                        return name.ToString();
                    }
                }
            }
            catch (Exception)
            {
            }
            return Environment.OSVersion.VersionString;
        }
    }
}
