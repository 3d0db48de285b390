using System;
using System.ServiceModel;
using System.ServiceModel.Channels;

using GalraNo.Research.Foothold.Contracts;

namespace GalraNo.Research.Foothold.Router
{
    // Define a ServiceHost object.
    public class RoutingServiceHost : ServiceHost
    {
        public RoutingServiceHost(string listenOn) : base(new RoutingService(), GetServiceURIs(listenOn))
        {            
            AddServiceEndpoint(typeof(IRoutingService), netTcpBind(), GetServiceURIs(listenOn)[0]);
        }

        // Create Binding objects that aren't predefined.
        private static Binding netTcpBind()
        {
            NetTcpBinding b = new NetTcpBinding(SecurityMode.None);

            // Server setttings to override
            b.OpenTimeout = TimeSpan.FromMilliseconds(40500);    // Default is 1 minute
            b.ReceiveTimeout = TimeSpan.FromHours(24);          // Default is 10 minutes 
            b.SendTimeout = TimeSpan.FromHours(24);

            return b;
        }
        private static Uri[] GetServiceURIs(string listenon)
        {
            return new Uri[] { new Uri(listenon) };
        }
    }
}
