/*
 * Exposes the XDS registry stored query as a service operation that delegates to the registry
 * business logic and lets no exception escape: any failure is mapped into a registry error
 * response instead. SecureXdsRegistryService adds no behavior and reuses the same constructor and
 * operation.
 */
namespace GalraNo.Hie.Gateway.XdsRegistry
{
    using System;

    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Logging;
    using GalraNo.Hie.Core.Wcf;
    using GalraNo.Hie.Gateway.XdsRegistry.BL;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.Xds.Core;
    using GalraNo.Hie.Xds.Core.Behaviors;

    [LoggableBehaviorAttribute("HieGateway", LogFramework.log4net)]
    public class XdsRegistryService : XdsService, DocumentRegistry_PortType
    {
        private readonly IMapperRegistry mapperRegistry;
        private readonly IXdsRegistryBusinessLogic xdsRegistryBusinessLogic;

        public XdsRegistryService(IMapperRegistry mapperRegistry, IXdsRegistryBusinessLogic xdsRegistryBusinessLogic)
        {
            this.mapperRegistry = mapperRegistry;
            this.xdsRegistryBusinessLogic = xdsRegistryBusinessLogic;
        }

        [XdsRequestValidation("HieGateway", LogFramework.log4net)]
        public DocumentRegistry_RegistryStoredQueryResponse DocumentRegistry_RegistryStoredQuery(DocumentRegistry_RegistryStoredQueryRequest request)
        {
            try
            {
                // Runs the inherited operation-context check inside the try, so its failures
                // become an error response like any business failure.
                this.CheckOperationContextForErrors();
                var response = this.xdsRegistryBusinessLogic.ProcessStoredQuery(request.AdhocQueryRequest);

                return response;
            }
            catch (Exception ex)
            {
                // Wraps the exception in a new one with the same message and the original as
                // inner, then maps that to the response type.
                return this.mapperRegistry.Map<DocumentRegistry_RegistryStoredQueryResponse>(new Exception(ex.Message, ex));
            }
        }
    }

    [LoggableBehaviorAttribute("HieGateway", LogFramework.log4net)]
    public class SecureXdsRegistryService : XdsRegistryService
    {
        public SecureXdsRegistryService(IMapperRegistry mapperRegistry, IXdsRegistryBusinessLogic xdsRegistryBusinessLogic)
            : base(mapperRegistry, xdsRegistryBusinessLogic)
        {
        }
    }
}
