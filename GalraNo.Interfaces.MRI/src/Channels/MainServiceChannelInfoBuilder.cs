/*
 * Channel builder for the main service: the names come from the service name and the object URI is
 * fixed.
 */
namespace GalraNo.Interfaces.MRI.Channels
{
    public class MainServiceChannelInfoBuilder : BaseChannelInfoBuilder
    {
        public MainServiceChannelInfoBuilder(string serviceName) : base(serviceName)
        {
            ObjectURI = "RosettaServerCommunication.rem";
        }
    }
}
