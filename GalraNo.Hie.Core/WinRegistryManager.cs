using Microsoft.Win32;

namespace GalraNo.Hie.Core
{
    /// <summary>
    /// String values of the HIE gateway's installation key, HKEY_LOCAL_MACHINE\SOFTWARE\GalraNo Healthcare\HIEGateway
    /// (the key the Rosetta installer looks under for HIEGatewayInstallDir).
    /// </summary>
    public static class WinRegistryManager
    {
        public const string KeyPath = @"SOFTWARE\GalraNo Healthcare\HIEGateway";

        /// <summary>The value's text; null where the key or the value is missing.</summary>
        public static string Get(string name)
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(KeyPath))
            {
                return key == null ? null : key.GetValue(name) as string;
            }
        }

        public static void Set(string name, string value)
        {
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(KeyPath))
            {
                key.SetValue(name, value);
            }
        }

        /// <summary>Removes the value; a missing key or value is no error.</summary>
        public static void Delete(string name)
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(KeyPath, true))
            {
                if (key != null)
                {
                    key.DeleteValue(name, false);
                }
            }
        }
    }
}
