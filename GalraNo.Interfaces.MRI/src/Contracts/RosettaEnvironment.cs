/*
 * Bundles what is known about one environment: the three service names, their channel settings and
 * the gateway URLs. RosettaEnvironmentProvider builds all of these from one service set.
 */
using GalraNo.Interfaces.MRI.Channels;
using GalraNo.Interfaces.MRI.Contracts.Channels;
using GalraNo.Interfaces.MRI.Contracts.Hie;
using GalraNo.Interfaces.MRI.Contracts.Services;

namespace GalraNo.Interfaces.MRI.Contracts
{
    public class RosettaEnvironment
    {
        public RosettaServiceSet Services { get; set; }

        public RosettaChannelInfoSet Channels { get; set; }

        public HieGatewayEnvironment HieEnvironment { get; set; }
    }
}
