/*
 * Declares how service clients are created. Five methods return fixed clients for audit, this
 * product's own service, patient, content generation and XDS. Two generic methods build a client
 * for any reference-type contract, either from an endpoint description or from a URI.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Description;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.ExternalServiceTypes.RetrieveDocumentSetService;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Hie.PatientServices.Core.Proxy;

namespace GalraNo.Hie.Gateway
{
    public interface IServiceFactory
    {
        IAtnaAuditClientService CreateAuditClient();
        IGalraNoService CreateGalraNoService();
        IPatientService CreatePatientService();
        IContentGenerationService CreateContentGenerationService();
        IXdsService CreateXdsService();
        /// <summary>
        /// Builds a client for the contract from a ServiceEndpointInfo that carries the endpoint's
        /// settings.
        /// </summary>
        TContract Create<TContract>(ServiceEndpointInfo serviceEndpoint) where TContract : class;
        /// <summary>
        /// Builds a client from a URI, a private certificate thumbprint and a delegate that
        /// supplies endpoint behaviors. Encoding is text unless the caller passes another
        /// WSMessageEncoding.
        /// </summary>
        TContract Create<TContract>(Uri uri, string privateCertificateThumbPrint, Func<List<IEndpointBehavior>> behaviors, WSMessageEncoding defaultEncoding = WSMessageEncoding.Text) where TContract : class;
    }
}
