using System;
using System.Collections.Generic;
using System.Management;

namespace GalraNo.Core.Network
{
    /// <summary>A folder this machine shares: its network name and local path; as text, its UNC path (\\MACHINE\NAME).</summary>
    public class Share
    {
        public Share(string netName, string path)
        {
            NetName = netName;
            Path = path;
        }

        public string NetName { get; private set; }

        public string Path { get; private set; }

        public override string ToString()
        {
            return System.IO.Path.DirectorySeparatorChar.ToString() + System.IO.Path.DirectorySeparatorChar + Environment.MachineName + System.IO.Path.DirectorySeparatorChar + NetName;
        }
    }

    /// <summary>The folders this machine shares (from WMI, Win32_Share); none where the system has no share service.</summary>
    public class ShareCollection : List<Share>
    {
        public ShareCollection()
        {
            try
            {
                using (ManagementObjectSearcher searcher = new ManagementObjectSearcher("SELECT Name, Path FROM Win32_Share"))
                {
                    foreach (ManagementObject share in searcher.Get())
                        Add(new Share(Convert.ToString(share["Name"]), Convert.ToString(share["Path"])));
                }
            }
            catch (PlatformNotSupportedException)
            {
            }
            catch (NotImplementedException)
            {
            }
        }
    }
}
