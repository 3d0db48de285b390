/*
 * Process entry point. It hands a single RosettaInterfaceMonitor to ServiceBase.Run, which blocks
 * while the Service Control Manager runs it.
 */
namespace GalraNo.Interfaces.RosettaInterfaceMonitor
{
    using System.ServiceProcess;

    static class Program
    {
        static void Main()
        {
            ServiceBase[] RosettaServices = new ServiceBase[]
            {
                new RosettaInterfaceMonitor()
            };

            ServiceBase.Run(RosettaServices);
        }
    }
}
