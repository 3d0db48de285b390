/*
 * Turns a service set into channel settings. Each of the three service names goes to its own
 * builder, which supplies that service's object URI.
 */
using GalraNo.Interfaces.MRI.Contracts.Channels;
using GalraNo.Interfaces.MRI.Contracts.Services;

namespace GalraNo.Interfaces.MRI.Channels
{
    public class RosettaChannelInfoSetProvider : IRosettaChannelInfoSetProvider
    {
        public RosettaChannelInfoSet GetChannelInfoSet(RosettaServiceSet serviceSet)
        {
            // Each builder gets its own name from the set. For example, main "A" and FTP "B" give
            // server channels "AServer" and "BServer", not both "AServer".
            var mainServiceBuilder = new MainServiceChannelInfoBuilder(serviceSet.MainServiceName);
            var ftpServiceBuilder = new FTPServiceChannelInfoBuilder(serviceSet.FTPServiceName);
            var monitorServiceBuilder = new MonitorServiceChannelInfoBuilder(serviceSet.MonitorServiceName);

            return new RosettaChannelInfoSet()
            {
                MainService = mainServiceBuilder.CreateChannelInfo(),
                FTPService = ftpServiceBuilder.CreateChannelInfo(),
                MonitorService = monitorServiceBuilder.CreateChannelInfo()
            };
        }
    }
}
