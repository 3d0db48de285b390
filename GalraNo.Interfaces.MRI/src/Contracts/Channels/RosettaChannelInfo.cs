/*
 * Holds one service's channel settings: the full address, the client and server channel names, and
 * the object URI.
 */
namespace GalraNo.Interfaces.MRI.Contracts.Channels
{
    public class RosettaChannelInfo
    {
        public string FullChannelAddress { get; set; }

        public string ClientChannelName { get; set; }

        public string ServerChannelName { get; set; }

        public string ObjectURI { get; set; }
    }
}
