namespace GalraNo.Hie.Gateway.PixManagerServices
{
    using System.Diagnostics.CodeAnalysis;
    using Contracts.Configuration;
    using Core;
    using Core.Wcf;
    using BusinessLogic;
    using Configuration;
    using ExternalServiceTypes;

    /// <summary>
    /// Represents the PDQ Supplier secure web service.
    /// </summary>
    [LoggableBehavior("HieGateway")]
    public class SecurePixManagerService : PixManagerService
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SecurePixManagerService"/> class.
        /// </summary>
        /// <param name="mapperRegistry">The mapper registry.</param>
        /// <param name="pixManagerBusinessLogic">The pix manager business logic.</param>
        /// <param name="inboundServiceConfig">The inbound service configuration.</param>
        /// <param name="configurationResolver">The configuration resolver.</param>
        public SecurePixManagerService(IMapperRegistry mapperRegistry, IPixManagerBusinessLogic pixManagerBusinessLogic, InboundService inboundServiceConfig, IRhioConfigurationResolver configurationResolver)
            : base(mapperRegistry, pixManagerBusinessLogic, inboundServiceConfig, configurationResolver)
        {
        }        
    }
}
