/*
 * Builds WCF client proxies for any contract type, aimed at an address read from the
 * CertificateServerURI element of an XML file in the executable's folder. Create re-reads that
 * address on every call, uses a basic HTTP binding with no security, adds a Session-ID header to
 * the current operation context and returns a Channel wrapper. Channel keeps the factory and the
 * proxy together so that disposing it shuts both down.
 */
using System;
using System.ServiceModel;
using System.Xml;

namespace GalraNo.NextMD.API.WebSiteSim
{
    public class ServiceFactory
    {

        public ServiceFactory()
        {

        }

        public static string GetCertificateServerAddress()
        {
            string strAddr = String.Empty;
            XmlDocument doc = new XmlDocument();
            // A null resolver stops the loader from fetching any external DTD or entity the file
            // refers to.
            doc.XmlResolver = null;
            doc.Load(GalraNo.NextMD.Core.UtilityFunctions.GetExecutableFolder(true) + "NextMDAutoUpgrade.dat");
            XmlNodeList nl = doc.GetElementsByTagName("CertificateServerURI");
            // Only the first matching element counts; if there is none, the method returns an
            // empty string.
            if (nl.Count > 0)
            {
                strAddr = nl[0].InnerText;
            }

            return strAddr;
        }

        public Channel<T> Create<T>()
        {
            // create a new end point
            System.ServiceModel.Description.ServiceEndpoint serviceEndPoint =
                new System.ServiceModel.Description.ServiceEndpoint(System.ServiceModel.Description.ContractDescription.GetContract(typeof(T)));
            EndpointAddress endPointAddress =
                new EndpointAddress(GetCertificateServerAddress());

            serviceEndPoint.Address = endPointAddress;
            serviceEndPoint.Binding = new BasicHttpBinding(BasicHttpSecurityMode.None);
            ChannelFactory<T> channelFactory = new ChannelFactory<T>(serviceEndPoint);
            T channel = channelFactory.CreateChannel();

            // The scope makes this proxy's context current on the calling thread, so the header
            // added below travels with calls made through it on that thread.
            new OperationContextScope(channel as IContextChannel);

            System.ServiceModel.Channels.MessageHeader sesID = System.ServiceModel.Channels.MessageHeader.CreateHeader(
                "Session-ID", "http://www.galrano.com/ZENDAVO", Guid.NewGuid().ToString());
            // A new GUID each call gives every connection its own Session-ID header in the
            // galrano ZENDAVO namespace.
            OperationContext.Current.OutgoingMessageHeaders.Add(sesID);

            return new Channel<T>(channelFactory, channel);
        }
    }

    public class Channel<T> : IDisposable
    {
        private ChannelFactory<T> _ChannelFactory;
        private T _Channel;

        public Channel(
            ChannelFactory<T> factory,
            T channelInstance)
        {
            _ChannelFactory = factory;
            _Channel = channelInstance;
        }

        public T Instance
        {
            get { return _Channel; }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (_Channel is IDisposable)
                {
                    // A faulted proxy is aborted, because closing it through Dispose would throw
                    // instead of releasing it.
                    if (_Channel is ICommunicationObject && (_Channel as ICommunicationObject).State == CommunicationState.Faulted)
                        (_Channel as ICommunicationObject).Abort();
                    else
                        (_Channel as IDisposable).Dispose();
                }
                // The factory is closed after the proxy is released, whether the proxy was aborted
                // or disposed.
                _ChannelFactory.Close();
            }
        }

        ~Channel()
        {
            // Passing false skips all cleanup, so the finalizer touches neither the proxy nor the
            // factory.
            Dispose(false);
        }
    }


}
