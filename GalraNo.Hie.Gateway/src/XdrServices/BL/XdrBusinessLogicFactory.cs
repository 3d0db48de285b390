/*
 * Chooses which XDR business-logic implementation handles a request, based on the infrastructure
 * setting of the inbound service given to the factory. The Service case and any unlisted value
 * both build an XdrBusinessLogic from the stored service provider, configuration resolver and
 * inbound service. The Backflip case returns a type whose operations all throw
 * NotSupportedException.
 */
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.XdrServices.Events;

namespace GalraNo.Hie.Gateway.XdrServices.BL
{
    public class XdrBusinessLogicFactory : IXdrBusinessLogicFactory
    {
        private readonly InboundService inboundService;
        private readonly IXdrServiceProvider serviceProvider;
        private readonly IRhioConfigurationResolver configurationResolver;

        public XdrBusinessLogicFactory(InboundService inboundService, IXdrServiceProvider serviceProvider, IRhioConfigurationResolver configurationResolver)
        {
            this.inboundService = inboundService;
            this.serviceProvider = serviceProvider;
            this.configurationResolver = configurationResolver;
        }

        /// <summary>
        /// Builds a new instance on every call and caches nothing, so two calls return distinct
        /// objects.
        /// </summary>
        public IXdrBusinessLogic GetXdrBusinessLogic()
        {
            switch (inboundService.InboundServiceInfrastructure)
            {
                case InboundServiceInfrastructure.Service:
                    return new XdrBusinessLogic(serviceProvider, configurationResolver, inboundService);
                case InboundServiceInfrastructure.Backflip:
                    return new XdrPatientPortalBusinessLogic();
                // Unrecognised infrastructure values fall back to the same full implementation as
                // Service instead of failing.
                default:
                    return new XdrBusinessLogic(serviceProvider, configurationResolver, inboundService);
            }
        }
    }

   
    /// <summary>
    /// Returned for Backflip. It takes no dependencies, and every operation throws
    /// NotSupportedException, so callers that receive it can only use the UserContextBo property.
    /// </summary>
    public class XdrPatientPortalBusinessLogic : IXdrBusinessLogic
    {
        public GalraNo.Hie.Xds.Core.BusinessLayer.ProvideAndRegisterResponseBo ProcessXdr(GalraNo.Hie.Xds.Core.BusinessLayer.SubmissionSetBo submissionSetBo, XdsMetadataLevel metadataLevel, string directFromAddress = "")
        {
            throw new System.NotSupportedException();
        }

        public void Audit(bool success, GalraNo.Hie.Xds.Core.BusinessLayer.SubmissionSetBo submissionSetBo)
        {
            throw new System.NotSupportedException();
        }

        /// <summary>
        /// This is the only member that does not throw; it is a plain auto-property.
        /// </summary>
        public GalraNo.Hie.Gateway.BusinessObjects.UserContextBo UserContextBo { get; set; }
        public System.Collections.Generic.List<GalraNo.Hie.Xds.Core.BusinessLayer.DocumentBo> RetrieveOnDemandDocument(string[] uniqueIds)
        {
            throw new System.NotSupportedException();
        }

        public GalraNo.Hie.Xds.Core.BusinessLayer.ProvideAndRegisterResponseBo ProcessMdn(GalraNo.Hie.Xds.Core.BusinessLayer.SubmissionSetBo submissionSetBo, string mdnTransactionId, GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic.IGalraNoServiceProvider galraNoServiceProvider)
        {
            throw new System.NotSupportedException();
        }
    }
}
