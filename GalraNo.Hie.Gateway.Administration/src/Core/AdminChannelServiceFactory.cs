/*
 * Builds WCF client channels to the gateway's admin configuration service, choosing an unsecured
 * or a transport-secured WSHttpBinding from the endpoint URL. Constructing a factory installs the
 * process-wide certificate validation callback used by HTTPS calls. The two-argument GetService
 * picks the binding and defers to the three-argument overload. That overload creates the channel
 * factory, attaches the client certificate for secure endpoints and opens a channel.
 */
using System;
using System.Web;
using System.Web.Mvc;
using System.ComponentModel.DataAnnotations;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Administration.Core;
using StructureMap;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    public class AdminChannelServiceFactory : IAdminChannelServiceFactory
    {
        public AdminChannelServiceFactory()
        {
            // ServicePointManager is static, so each new instance replaces the callback for the
            // whole process, not only for its own channels.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = OnCertificateValidate;
        }

        /// <summary>
        /// Accepts a server certificate only when there are no SSL policy errors; a name mismatch
        /// or chain error falls through to the final false.
        /// </summary>
        private static bool OnCertificateValidate(object request, System.Security.Cryptography.X509Certificates.X509Certificate certificate, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors policyErrors)
        {
            switch (policyErrors)
            {
                case System.Net.Security.SslPolicyErrors.RemoteCertificateNotAvailable:
                    return false;
                case System.Net.Security.SslPolicyErrors.None:
                    return true;
            }
            return false;
        }

        public static System.ServiceModel.WSHttpBinding GetDefaultBinding()
        {
            // Both bindings share 2-minute send and receive timeouts and a 1,000,000-byte message
            // limit, and differ only in security mode.
            var binding = new System.ServiceModel.WSHttpBinding(System.ServiceModel.SecurityMode.None) { ReceiveTimeout = TimeSpan.FromMinutes(2), SendTimeout = TimeSpan.FromMinutes(2), MaxReceivedMessageSize = 1000000, MaxBufferPoolSize = Int32.MaxValue, ReaderQuotas = new System.Xml.XmlDictionaryReaderQuotas { MaxStringContentLength = Int32.MaxValue, MaxNameTableCharCount = Int32.MaxValue } };

            return binding;
        }

        public static System.ServiceModel.WSHttpBinding GetSecureBinding()
        {
            var binding = new System.ServiceModel.WSHttpBinding(System.ServiceModel.SecurityMode.Transport) { ReceiveTimeout = TimeSpan.FromMinutes(2), SendTimeout = TimeSpan.FromMinutes(2), MaxReceivedMessageSize = 1000000, MaxBufferPoolSize = Int32.MaxValue, ReaderQuotas = new System.Xml.XmlDictionaryReaderQuotas { MaxStringContentLength = Int32.MaxValue, MaxNameTableCharCount = Int32.MaxValue } };

            return binding;
        }

        public TServiceType GetService<TServiceType>(Uri endpointUrl, string trustedCert) where TServiceType : Contracts.AdminChannelService.IHieGatewayConfiguration
        {
            return GetService<TServiceType>(endpointUrl, endpointUrl.IsSecure() ? GetSecureBinding() : (System.ServiceModel.Channels.Binding)GetDefaultBinding(), trustedCert);
        }
        public TServiceType GetService<TServiceType>(Uri endpointUrl, System.ServiceModel.Channels.Binding binding, string trustedCert) where TServiceType : Contracts.AdminChannelService.IHieGatewayConfiguration
        {
            // The as-cast turns any binding that is not a WSHttpBinding into null before it
            // reaches the helper.
            var channelFactory = Hie.Core.Wcf.WcfHelpers.CreateChannelFactory<TServiceType>(endpointUrl, binding as System.ServiceModel.WSHttpBinding);
            if (endpointUrl.IsSecure())
            {
                // trustedCert is used only here, so it has no effect for non-secure endpoints.
                Hie.Core.Wcf.WcfHelpers.SetClientCertifcateCredential<TServiceType>(
                    channelFactory, trustedCert);
            }
            return channelFactory.CreateChannel();
        }
    }
}
