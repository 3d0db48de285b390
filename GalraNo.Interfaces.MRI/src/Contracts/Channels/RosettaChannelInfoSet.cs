/*
 * Groups the channel settings of the main, monitor and FTP services of one environment.
 */
namespace GalraNo.Interfaces.MRI.Contracts.Channels
{
    public class RosettaChannelInfoSet
    {
        public RosettaChannelInfo MainService { get; set; }

        public RosettaChannelInfo MonitorService { get; set; }

        public RosettaChannelInfo FTPService { get; set; }
    }
}
