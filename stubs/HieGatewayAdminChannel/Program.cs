// Stand-in for the HIE gateway (part 251, not built) as its admin site meets it: the discovery service and the admin
// channel, self-hosted over WS-HTTP without security:
//   mono HieGatewayAdminChannel.exe --address 127.0.0.1 --port 18733
// serves http://127.0.0.1:18733/HieGateway/DiscoveryService.svc and .../HieGateway/AdminChannel/HieGatewayConfiguration.svc
using System;
using System.ServiceModel;
using System.Threading;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;

namespace HieGatewayAdminChannel
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string address = "127.0.0.1";
            int port = 18733;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--address": address = args[i + 1]; break;
                    case "--port": port = int.Parse(args[i + 1]); break;
                    default: Console.Error.WriteLine("usage: HieGatewayAdminChannel --address A --port N"); return 1;
                }
            }
            using (ServiceHost host = Open(new Uri(string.Format("http://{0}:{1}/HieGateway/", address, port)), new HieGatewayStandIn()))
            {
                Console.WriteLine("Listening on {0}", host.BaseAddresses[0]);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }

        /// <summary>The gateway's two services at their addresses under the base address (which ends with '/').</summary>
        public static ServiceHost Open(Uri baseAddress, HieGatewayStandIn gateway)
        {
            var host = new ServiceHost(gateway, baseAddress);
            host.AddServiceEndpoint(typeof(IHieGatewayDiscoveryService), new WSHttpBinding(SecurityMode.None), "DiscoveryService.svc");
            host.AddServiceEndpoint(typeof(IHieGatewayConfiguration), new WSHttpBinding(SecurityMode.None) { MaxReceivedMessageSize = 1000000 },
                "AdminChannel/HieGatewayConfiguration.svc");
            host.Open();
            return host;
        }
    }
}
