/*
 * Service entry point that hands a single RosettaInterfaceMonitor to ServiceBase.Run, which blocks
 * until the service stops.
 */
using System.ServiceProcess;

namespace RosettaInterfaceMonitor
{
    static class Program
    {
        static void Main()
        {
            ServiceBase[] ServicesToRun;
            ServicesToRun = new ServiceBase[]{new RosettaInterfaceMonitor()};
            ServiceBase.Run(ServicesToRun);
        }
    }
}
