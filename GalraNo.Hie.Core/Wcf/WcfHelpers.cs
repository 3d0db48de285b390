using System;
using System.Security.Cryptography.X509Certificates;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace GalraNo.Hie.Core.Wcf
{
    /// <summary>Client channel factories for the gateway's WCF services.</summary>
    public static class WcfHelpers
    {
        public static ChannelFactory<T> CreateChannelFactory<T>(Uri endpointUrl, Binding binding)
        {
            if (endpointUrl == null)
            {
                throw new ArgumentNullException("endpointUrl");
            }
            if (binding == null)
            {
                throw new ArgumentNullException("binding");
            }
            return new ChannelFactory<T>(binding, new EndpointAddress(endpointUrl));
        }

        /// <summary>
        /// The client certificate of the factory's calls: the certificate of that subject name in the local
        /// machine's personal store.
        /// </summary>
        public static void SetClientCertifcateCredential<T>(ChannelFactory<T> channelFactory, string certificateName)
        {
            channelFactory.Credentials.ClientCertificate.SetCertificate(StoreLocation.LocalMachine, StoreName.My,
                X509FindType.FindBySubjectName, certificateName);
        }
    }
}
