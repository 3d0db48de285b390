/*
 * Picks the patient-service business logic according to the configured PIX HL7 version and builds
 * it together with a matching audit object. The configuration and logger come from the
 * HieGatewayEnvDescriptor base, which is built from the injected configuration resolver. The other
 * injected collaborators are stored here and handed on, in full only to the V3 logic. A new audit
 * and business-logic pair is built on every call.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Impl.Configuration;
using GalraNo.Hie.Core.Logging;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Impl.Models.Resources;
using GalraNo.Hie.Gateway.PatientServices.BusinessLogic;
using GalraNo.Hie.Gateway.PatientServices.Dao;
using GalraNo.Hie.Gateway.Relationships.Configuration;
using GalraNo.Hie.Gateway.Saml;
using RestSharp;

namespace GalraNo.Hie.Gateway.PatientServices
{
    public class PatientServiceBusinessLogicFactory : HieGatewayEnvDescriptor, IPatientServiceBusinessLogicFactory
    {
        private readonly IMapperRegistry mapperRegistry;
        private readonly IServiceFactory serviceFactory;
        private readonly ISamlTokenProvider samlTokenProvider;
        private readonly ICommunicator communicator; 
        private readonly IPatientServicesDao patientServicesDao; 

        public PatientServiceBusinessLogicFactory(IMapperRegistry mapperRegistry, IServiceFactory serviceFactory, ISamlTokenProvider samlTokenProvider, IRhioConfigurationResolver configurationResolver, ICommunicator communicator, IPatientServicesDao patientServicesDao)
            : base(configurationResolver)
        {
            this.mapperRegistry = mapperRegistry;
            this.serviceFactory = serviceFactory;
            this.samlTokenProvider = samlTokenProvider;
            this.communicator = communicator; 
            this.patientServicesDao = patientServicesDao; 
        }

        public IPatientServiceBusinessLogic GetBusinessLogic()
        {
            // Reading the configuration and logger once means the audit object and the business
            // logic in a branch get the same values.
            var config = RhioConfig;
            var logger = RhioLogger;
            switch (config.Pix.Version)
            { 
                case Contracts.Configuration.Pix.Hl7Version.V2:
                    // V2 gets only its own PIX V2 settings and the mapper registry; the service
                    // factory serves only its audit.
                    var pixV2Audit = new PatientServiceV2Audit(serviceFactory, config.Pix.V2, logger);
                    return new PatientServiceV2BusinessLogic(mapperRegistry, pixV2Audit, config.Pix.V2, logger);
                case Contracts.Configuration.Pix.Hl7Version.V3:
                    var pixV3Audit = new PatientServiceV3Audit(serviceFactory, config.Pix.V3, logger);
                    // V3 receives the whole configuration, not just the PIX V3 part, plus the
                    // SAML, communicator and DAO dependencies.
                    return new PatientServiceV3BusinessLogic(mapperRegistry, serviceFactory, pixV3Audit, samlTokenProvider, config, logger, communicator, patientServicesDao);
                default:
                    // Any version other than V2 or V3 fails here, with no fallback.
                    throw new ArgumentOutOfRangeException();
            }
        }
    }
}
