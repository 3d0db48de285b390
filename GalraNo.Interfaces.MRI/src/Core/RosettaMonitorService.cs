/*
 * Fixed names of the monitor service. Its keyword is added to an environment prefix to form the
 * monitor service's name.
 */
namespace GalraNo.Interfaces.MRI.Core
{
    public class RosettaMonitorService
    {
        public static readonly string ServiceNameKeyword = "RosettaMonitorService";
        public static readonly string ServiceDisplayName = "Rosetta Monitor Service";
        public static readonly string ServiceExe = "RosettaInterfaceMonitor.exe";
    }
}
