/*
 * Channel builder for the monitor service: the names come from the service name and the object URI
 * is fixed.
 */
namespace GalraNo.Interfaces.MRI.Channels
{
    public class MonitorServiceChannelInfoBuilder : BaseChannelInfoBuilder
    {
        public MonitorServiceChannelInfoBuilder(string serviceName)
            : base(serviceName)
        {
            ObjectURI = "MonitorServerCommunication.rem";
        }
    }
}
