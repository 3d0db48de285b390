/*
 * Assembles an environment from three providers in turn: first the service set, then the channels
 * and gateway URLs derived from that same set. The providers are injected and checked at
 * construction, so a null provider fails there rather than on first use.
 */
using GalraNo.Interfaces.MRI.Channels;
using GalraNo.Interfaces.MRI.Contracts;
using GalraNo.Interfaces.MRI.Contracts.Channels;
using GalraNo.Interfaces.MRI.Contracts.Hie;
using GalraNo.Interfaces.MRI.Contracts.Services;
using System;

namespace GalraNo.Interfaces.MRI
{
    public class RosettaEnvironmentProvider : IRosettaEnvironmentProvider
    {
        public RosettaEnvironmentProvider(IRosettaServiceSetProvider serviceSetProvider,
            IRosettaChannelInfoSetProvider channelInfoSetProvider,
            IHieGatewayEnvironmentProvider hieGatewayProvider)
        {
            // The exception's parameter names are these labels, not the constructor's parameter
            // names.
            if (serviceSetProvider == null)
            {
                throw new ArgumentNullException("RosettaServiceSetProvider");
            }
            if (channelInfoSetProvider == null)
            {
                throw new ArgumentNullException("RosettaChannelInfoSetProvider");
            }
            if (hieGatewayProvider == null)
            {
                throw new ArgumentNullException("HieGatewayProvider");
            }

            ServiceSetProvider = serviceSetProvider;
            ChannelInfoSetProvider = channelInfoSetProvider;
            HieGatewayProvider = hieGatewayProvider;
        }

        private IRosettaServiceSetProvider ServiceSetProvider { get; set; }
        private IRosettaChannelInfoSetProvider ChannelInfoSetProvider { get; set; }
        private IHieGatewayEnvironmentProvider HieGatewayProvider { get; set; }

        public RosettaEnvironment GetRosettaEnvironment()
        {
            // Fetched once and shared, so all three parts describe the same services even if the
            // provider would answer differently on a second call.
            var serviceSet = ServiceSetProvider.GetRosettaServiceSet();

            return new RosettaEnvironment()
            {
                Services = serviceSet,
                Channels = ChannelInfoSetProvider.GetChannelInfoSet(serviceSet),
                HieEnvironment = HieGatewayProvider.GetHieGatewayEnvironment(serviceSet)
            };
        }
    }
}
