using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Wcf;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.PixManagerServices.BusinessLogic;

namespace GalraNo.Hie.Gateway.PixManagerServices
{
    /// <summary>
    /// Represents the PDQ Supplier public web service
    /// </summary>
    [LoggableBehavior("HieGateway")]
    public class PixManagerService : IPdqSupplierService
    {
        private readonly IRhioConfigurationResolver configurationResolver;
        private readonly InboundService inboundServiceConfig;
        private readonly IMapperRegistry mapperRegistry;
        private readonly IPixManagerBusinessLogic pixManagerBusinessLogic;

        /// <summary>
        /// Initializes a new instance of the <see cref="PixManagerService"/> class.
        /// </summary>
        /// <param name="mapperRegistry">The mapper registry.</param>
        /// <param name="pixManagerBusinessLogic">The pix manager business logic.</param>
        /// <param name="inboundServiceConfig">The inbound service configuration.</param>
        /// <param name="configurationResolver">The configuration resolver.</param>
        public PixManagerService(IMapperRegistry mapperRegistry, IPixManagerBusinessLogic pixManagerBusinessLogic, InboundService inboundServiceConfig, IRhioConfigurationResolver configurationResolver)
        {
            this.mapperRegistry = mapperRegistry;
            this.pixManagerBusinessLogic = pixManagerBusinessLogic;
            this.inboundServiceConfig = inboundServiceConfig;
            this.configurationResolver = configurationResolver;
        }

        /// <summary>
        /// Searches for and returns demographic data about individual patients who match
        /// the query parameters.
        /// </summary>
        /// <param name="prpaIn201305Uv02Request">The PRPA"201305UV02" (QueryByParameter) request.</param>
        /// <returns>
        /// The PRPA"201306UV02" (PDQ Response) response.
        /// </returns>
        public PrpaIn201306Uv02Response PrpaIn201305Uv02(PrpaIn201305Uv02Request prpaIn201305Uv02Request)
        {
            // The inbound HL7 query is converted to the internal business object before any
            // validation runs, so mapping failures surface here rather than as an HL7 error
            // acknowledgement.
            var pdqQueryRequest = this.mapperRegistry.Map<Model.PatientServices.Server.PdqQueryRequestBo>(prpaIn201305Uv02Request);
            // The user context is built from service configuration, not from the caller, so every
            // query on this endpoint runs under the same configured user and external system.
            var userContext = GetUserContextBo();
            var pdqQueryResponse = this.pixManagerBusinessLogic.FindPatient(pdqQueryRequest, userContext);
            // FindPatient always returns a response object, including error acknowledgements, so
            // this mapping also runs for rejected or failed queries.
            var prpaIn201306Uv02Response = this.mapperRegistry.Map<PrpaIn201306Uv02Response>(pdqQueryResponse);
            return prpaIn201306Uv02Response;
        }

        /// <summary>
        /// Gets the user context bo.
        /// </summary>
        /// <returns></returns>
        private BusinessObjects.UserContextBo GetUserContextBo()
        {
            // Both ids are written as invariant-culture strings so the text does not vary with the
            // server's regional settings.
            var userContextBo = new BusinessObjects.UserContextBo()
            {
                UserId = this.inboundServiceConfig.UserId.ToString(CultureInfo.InvariantCulture),
                ExternalSystemId = this.configurationResolver.DefaultRhioConfiguration.ExternalSystemId.ToString(CultureInfo.InvariantCulture)
            };
            return userContextBo;
        }
    }
}
