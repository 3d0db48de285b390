/*
 * Builds the four channel settings for one service's IPC channel. The client and server channel
 * names come from the service name, and each subclass sets the object URI that ends the address.
 */
using GalraNo.Interfaces.MRI.Contracts.Channels;

namespace GalraNo.Interfaces.MRI.Channels
{
    public class BaseChannelInfoBuilder : RosettaChannelInfo
    {
        protected string ObjectURI { get; set; }

        protected string ServiceName { get; set; }

        public BaseChannelInfoBuilder(string serviceName)
        {
            ServiceName = serviceName;
        }

        /// <summary>
        /// Returns a new RosettaChannelInfo on each call and fills it through the virtual getters,
        /// so subclass overrides reach every field.
        /// </summary>
        public virtual RosettaChannelInfo CreateChannelInfo()
        {
            return new RosettaChannelInfo()
            {
                FullChannelAddress = GetFullChannelAddress(),
                ClientChannelName = GetClientChannelName(),
                ServerChannelName = GetServerChannelName(),
                ObjectURI = GetObjectURI()
            };
        }

        protected virtual string GetFullChannelAddress()
        {
            return "ipc://" + GetServerChannelName() + "/" + GetObjectURI();
        }

        protected virtual string GetClientChannelName()
        {
            return ServiceName + "Client";
        }

        protected virtual string GetServerChannelName()
        {
            return ServiceName + "Server";
        }

        protected virtual string GetObjectURI()
        {
            return ObjectURI;
        }
    }
}
