using System;
using System.Collections.Generic;
using System.Security.Cryptography.X509Certificates;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;

namespace GalraNo.Hie.Gateway
{
    /// <summary>
    /// Makes WCF clients: of the gateway's own services from the client endpoints in the
    /// configuration file (one per contract), and of outside services from an address, the local
    /// certificate to present and the behaviors to add (SOAP 1.2 with WS-Addressing, as IHE uses).
    /// </summary>
    public class ServiceFactory : IServiceFactory
    {
        public IAtnaAuditClientService CreateAuditClient()
        {
            return CreateFromConfiguration<IAtnaAuditClientService>();
        }

        public IGalraNoService CreateGalraNoService()
        {
            return CreateFromConfiguration<IGalraNoService>();
        }

        public IPatientService CreatePatientService()
        {
            return CreateFromConfiguration<IPatientService>();
        }

        public IContentGenerationService CreateContentGenerationService()
        {
            return CreateFromConfiguration<IContentGenerationService>();
        }

        public IXdsService CreateXdsService()
        {
            return CreateFromConfiguration<IXdsService>();
        }

        public TContract Create<TContract>(ServiceEndpointInfo serviceEndpoint) where TContract : class
        {
            return Create<TContract>(new Uri(serviceEndpoint.Uri), serviceEndpoint.CertificateThumbPrint, null);
        }

        public TContract Create<TContract>(Uri uri, string privateCertificateThumbPrint, Func<List<IEndpointBehavior>> behaviors,
            WSMessageEncoding defaultEncoding = WSMessageEncoding.Text) where TContract : class
        {
            var factory = new ChannelFactory<TContract>(CreateBinding(uri, defaultEncoding, !string.IsNullOrEmpty(privateCertificateThumbPrint)),
                new EndpointAddress(uri));

            if (!string.IsNullOrEmpty(privateCertificateThumbPrint))
            {
                factory.Credentials.ClientCertificate.SetCertificate(StoreLocation.LocalMachine, StoreName.My,
                    X509FindType.FindByThumbprint, privateCertificateThumbPrint.Replace(" ", string.Empty));
            }

            if (behaviors != null)
            {
                foreach (var behavior in behaviors() ?? new List<IEndpointBehavior>())
                {
                    factory.Endpoint.Behaviors.Add(behavior);
                }
            }

            return factory.CreateChannel();
        }

        private static TContract CreateFromConfiguration<TContract>() where TContract : class
        {
            return new ChannelFactory<TContract>("*").CreateChannel();
        }

        private static Binding CreateBinding(Uri uri, WSMessageEncoding encoding, bool clientCertificate)
        {
            MessageEncodingBindingElement encoder = encoding == WSMessageEncoding.Mtom
                ? (MessageEncodingBindingElement)new MtomMessageEncodingBindingElement(MessageVersion.Soap12WSAddressing10, System.Text.Encoding.UTF8)
                : new TextMessageEncodingBindingElement(MessageVersion.Soap12WSAddressing10, System.Text.Encoding.UTF8);

            HttpTransportBindingElement transport = uri.Scheme == Uri.UriSchemeHttps
                ? new HttpsTransportBindingElement { RequireClientCertificate = clientCertificate }
                : new HttpTransportBindingElement();
            transport.MaxReceivedMessageSize = int.MaxValue;
            transport.MaxBufferPoolSize = int.MaxValue;

            return new CustomBinding(encoder, transport);
        }
    }
}
