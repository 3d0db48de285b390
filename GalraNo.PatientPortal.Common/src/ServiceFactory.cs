/*
 * Builds WCF client channels for a contract type T, and wraps each one with its factory in a
 * Channel<T> so that disposing the wrapper closes both. The binding is either given by the caller
 * or chosen from the text of the endpoint address. User name credentials are applied only on the
 * path where the binding is chosen from the address.
 */
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System;

namespace GalraNo.PatientPortal.Common
{
    public class ServiceFactory
    {
        public Channel<T> Create<T>(ServiceParams serviceParams)
        {
           

            // T must be a service contract type, because ContractDescription.GetContract throws
            // InvalidOperationException otherwise.
            ServiceEndpoint endPoint = new ServiceEndpoint(ContractDescription.GetContract(typeof(T)));

            EndpointAddress endpointAddress = new EndpointAddress(serviceParams.ServiceEndpointAddress);
            
            endPoint.Address = endpointAddress;

            ChannelFactory<T> f;
            T channelInstance;

            if (serviceParams.ServiceBinding != null)
            {
                
                // A binding from the caller takes priority. The endpoint built above is not used
                // on this path, and neither are RequireCredential, the user name or the password.
                f = new ChannelFactory<T>(serviceParams.ServiceBinding, serviceParams.ServiceEndpointAddress);
                
                channelInstance = f.CreateChannel();
                
                return new Channel<T>(f, channelInstance);
            }
            
            if (serviceParams.ServiceEndpointAddress.ToLower().Contains("https"))
            {
                BasicHttpBinding httpsBinding = new BasicHttpBinding();
                endPoint.Binding = httpsBinding;
                httpsBinding.Security.Mode = BasicHttpSecurityMode.Transport;
                // Basic HTTP authentication is requested only on the transport-secured https
                // binding, and plain http gets no client credential type.
                if (serviceParams.RequireCredential)
                    httpsBinding.Security.Transport.ClientCredentialType = HttpClientCredentialType.Basic;
            }
            else if (serviceParams.ServiceEndpointAddress.ToLower().Contains("http"))
            {
                BasicHttpBinding httpBinding = new BasicHttpBinding();
                endPoint.Binding = httpBinding;
            }
            else if (serviceParams.ServiceEndpointAddress.ToLower().Contains("net"))
            {
                NetTcpBinding netPortBinding = new NetTcpBinding(SecurityMode.None) { PortSharingEnabled = true };
                endPoint.Binding = netPortBinding;
            }

            // Create cilent.
            f = new ChannelFactory<T>(endPoint);

            if (serviceParams.RequireCredential)
            {
                //setting username/password if service requires credential.
                f.Credentials.UserName.UserName = serviceParams.Username;
                f.Credentials.UserName.Password = serviceParams.Password;
            }
            channelInstance = f.CreateChannel();

            return new Channel<T>(f, channelInstance);
        }

        public Channel<T> Create<T>(ServiceParams serviceParams, Binding serviceBinding)
        {
            ChannelFactory<T> f;
            T channelInstance;

            f = new ChannelFactory<T>(serviceBinding, serviceParams.ServiceEndpointAddress);

            channelInstance = f.CreateChannel();

            return new Channel<T>(f, channelInstance);
        }
    }
}
