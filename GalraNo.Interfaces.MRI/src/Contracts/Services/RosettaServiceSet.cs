/*
 * Names the main, monitor and FTP Windows services that together form one environment.
 */
namespace GalraNo.Interfaces.MRI.Contracts.Services
{
    public class RosettaServiceSet
    {
        public string MainServiceName { get; set; }

        public string MonitorServiceName { get; set; }

        public string FTPServiceName { get; set; }
    }
}
