using Microsoft.Win32;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>
    /// Whether the console shows the FTP service: a flag of the current user's console settings
    /// (HKCU\Software\GalraNo\RosettaManagementConsole, ShowFtpService), off until set.
    /// </summary>
    public class FtpSetting
    {
        private const string KeyPath = @"Software\GalraNo\RosettaManagementConsole";
        private const string ValueName = "ShowFtpService";

        public bool ShowFtpService()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(KeyPath))
            {
                return key != null && string.Equals(key.GetValue(ValueName) as string, bool.TrueString, System.StringComparison.OrdinalIgnoreCase);
            }
        }

        public void SetShowFtpFlag(bool show)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(KeyPath))
            {
                key.SetValue(ValueName, show.ToString());
            }
        }
    }
}
