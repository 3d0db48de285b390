/*
 * Contract for turning a service set into the channel settings of its three services.
 */
using GalraNo.Interfaces.MRI.Contracts.Services;

namespace GalraNo.Interfaces.MRI.Contracts.Channels
{
    public interface IRosettaChannelInfoSetProvider
    {
        RosettaChannelInfoSet GetChannelInfoSet(RosettaServiceSet serviceSet);
    }
}
