/*
 * Registers the ImageGear solution name and four numeric keys with the licensing API, and checks
 * the local machine registry for an OCR license key. The parameterless initializer passes false,
 * so by default the OEM license key is also set; passing true skips it.
 */
using ImageGear.Core;
using Microsoft.Win32;
using GalraNo.Shared.ImGear.Properties;
using System;

namespace GalraNo.Shared.ImGear
{
    public class License
    {
        public static void InitilazeImageGearLicense()
        {
            InitilazeImageGearLicense(false);
        }

        public static void InitilazeImageGearLicense(bool igOcrLicensed)
        {
            try
            {
                ImGearLicense.SetSolutionName(Resources.SolutionName);
                // Convert.ToUInt32 throws if a resource string is not a valid unsigned 32-bit
                // number; the catch blocks rethrow such errors unchanged.
                ImGearLicense.SetSolutionKey(Convert.ToUInt32(Resources.Key1), Convert.ToUInt32(Resources.Key2), Convert.ToUInt32(Resources.Key3), Convert.ToUInt32(Resources.Key4));
                if (!igOcrLicensed)
                {
                    ImGearLicense.SetOEMLicenseKey(Resources.OEMLicenseKey);
                }               
            }            
            catch(ImGearException)
            {
                throw;
            }
            catch(Exception)
            {
                throw;
            }
        }

        public static bool IsMachineOcrLicensed()
        {
            bool ret = false;
            string regPath = string.Format(@"Software\Drarivan\Licensing\{0}\ImageGear", Resources.SolutionName);            
            
            try
            {
                // OpenSubKey returns null when the path is absent, leaving the result false.
                RegistryKey registryKey = Registry.LocalMachine.OpenSubKey(regPath);
                // A missing value, or one whose text is empty, also yields false.
                if (registryKey != null && registryKey.GetValue("LicenseKey") != null)
                {
                    ret = !string.IsNullOrEmpty(registryKey.GetValue("LicenseKey").ToString());
                }
            }
            catch (Exception)
            {
                throw;
            }

            return ret;
        }
    }
}
