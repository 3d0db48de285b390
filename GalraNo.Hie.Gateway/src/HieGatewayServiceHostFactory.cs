/*
 * Configures the IoC container once when the factory is constructed, before any host exists, then
 * builds every WCF service host as a StructureMapServiceHost for the requested service type.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Activation;
using GalraNo.Hie.Core.Wcf;

namespace GalraNo.Hie.Gateway
{
    public class HieGatewayServiceHostFactory : ServiceHostFactory
    {
        public HieGatewayServiceHostFactory() : base()
        {
            IocBootstrapper.Configure();
        }

        public override ServiceHostBase CreateServiceHost(string constructorString, Uri[] baseAddresses)
        {
            // Type.GetType resolves a non-assembly-qualified name only from the calling assembly
            // or mscorlib, and returns null when it finds no match.
            var host = new StructureMapServiceHost(Type.GetType(constructorString),
              baseAddresses);
            return host;
        }

        protected override ServiceHost CreateServiceHost(Type serviceType, Uri[] baseAddresses)
        {
            var host = new StructureMapServiceHost(serviceType, baseAddresses);
            return host;
        }
    }
}
