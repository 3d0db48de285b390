using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;

namespace GalraNo.Interfaces.Common
{
    /// <summary>This machine as audit messages name it.</summary>
    public static class Utils
    {
        /// <summary>The machine's first IPv4 address (the loopback address when it has no other).</summary>
        public static string GetIPAddress()
        {
            try
            {
                var address = Dns.GetHostAddresses(Dns.GetHostName())
                    .FirstOrDefault(a => a.AddressFamily == AddressFamily.InterNetwork && !IPAddress.IsLoopback(a));
                return (address ?? IPAddress.Loopback).ToString();
            }
            catch (SocketException)
            {
                return IPAddress.Loopback.ToString();
            }
        }

        public static string GetMachineName()
        {
            return Environment.MachineName;
        }
    }
}
