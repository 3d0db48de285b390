/*
 * Finds installed Windows services by name suffix and reads each one's executable path through WMI
 * to get its directory and file version. GetServicesThatEndWith is a lazy iterator, so the
 * services are queried again each time its result is enumerated.
 */
using GalraNo.Interfaces.MRI.Contracts.Services;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Management;
using System.ServiceProcess;
using System.IO;

namespace GalraNo.Interfaces.MRI.Helpers
{
    public class ServiceProviderHelper
    {
        /// <summary>
        /// Strips one pair of quotes only when the whole value starts and ends with a quote. A
        /// value with text after its closing quote is returned unchanged.
        /// </summary>
        public static string CleanManagementObjectPath(string pathName)
        {
            if (pathName.StartsWith("\"") && pathName.EndsWith("\""))
            {
                pathName = pathName.Substring(1, pathName.Length - 2);
            }
            return pathName;
        }

        public static string GetContainingDirectory(string path)
        {
            return Path.GetDirectoryName(path);
        }

        public static Version GetVersionForFile(string filePath)
        {
            try
            {
                // Any failure, such as a missing file or a version string that Version cannot
                // parse, gives 0.0.
                return new Version(FileVersionInfo.GetVersionInfo(filePath).FileVersion);
            }
            catch
            {
                return new Version();
            }
        }

        public static IEnumerable<WindowsServiceSummary> GetServicesThatEndWith(string serviceEnd)
        {
            // Both sides are lowercased, so the suffix match ignores case.
            var services = ServiceController.GetServices().Where(service => service.ServiceName.ToLower().EndsWith(serviceEnd.ToLower()));

            foreach (var service in services)
            {
                // The management object is disposed only after the consumer moves past the yield.
                using (var managementObject = new ManagementObject("Win32_Service.Name='" + service.ServiceName + "'"))
                {
                    string fullPathName = CleanManagementObjectPath(managementObject.GetPropertyValue("PathName").ToString());

                    yield return new WindowsServiceSummary()
                        {
                            Name = service.ServiceName,
                            Path = GetContainingDirectory(fullPathName),
                            Version = GetVersionForFile(fullPathName),
                        };
                }
            }
        }
    }
}
