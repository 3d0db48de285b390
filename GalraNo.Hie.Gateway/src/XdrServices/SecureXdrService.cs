/*
 * A variant of XdrService that adds nothing of its own and passes all six dependencies unchanged
 * to the base constructor. It therefore behaves exactly like XdrService, with the same
 * LoggableBehavior attribute repeated on it.
 */
namespace GalraNo.Hie.Gateway.XdrServices
{
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Logging;
    using GalraNo.Hie.Core.Wcf;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Gateway.Contracts.Configuration;
    using GalraNo.Hie.Gateway.XdrServices.BL;
    using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;

    [LoggableBehavior("HieGateway", LogFramework.Log4Net)]
    public class SecureXdrService : XdrService
    {
        public SecureXdrService(
            IMapperRegistry mapperRegistry,
            IXdrBusinessLogicFactory xdrBusinessLogicFactory,
            InboundService inboundServiceConfig,
            IRhioConfigurationResolver configurationResolver,
            IXdsMetadataInspector metadataInspector,
            IGalraNoServiceProvider galraNoServiceProvider)
            : base(mapperRegistry, xdrBusinessLogicFactory, inboundServiceConfig, configurationResolver, metadataInspector, galraNoServiceProvider)
        {
        }
    }
}
