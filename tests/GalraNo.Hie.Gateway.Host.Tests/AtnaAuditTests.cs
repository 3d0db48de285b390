using System;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using System.Text;
using System.Threading.Tasks;
using GalraNo.Hie.Gateway.AtnaAuditClientServices;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using Xunit;

namespace GalraNo.Hie.Gateway.Host.Tests
{
    [Collection("Gateway")]
    public class AtnaAuditTests
    {
        [Fact]
        public void AnAuditSentToTheGatewayIsReceivedOnTheAuditRepositorysUdpPort()
        {
            Uri address = Gateway.Address("AuditClientService");
            var repository = new UdpClient(new IPEndPoint(IPAddress.Loopback, Gateway.AuditPort));
            var factory = new ChannelFactory<IAtnaAuditClientService>(new BasicHttpBinding(), new EndpointAddress(address));
            try
            {
                Task<UdpReceiveResult> received = repository.ReceiveAsync();
                AtnaMessageResponse response = factory.CreateChannel().AuditApplicationStart(new AuditApplicationRequest
                {
                    Success = true,
                    ProcessName = "GalraNo.Hie.Gateway.Host.Tests",
                    UserContext = Gateway.UserContext()
                });

                Assert.Equal(ServiceStatus.Success, response.Status);
                Assert.True(received.Wait(TimeSpan.FromSeconds(10)), "no audit message came to the UDP port");
                string message = Encoding.UTF8.GetString(received.Result.Buffer);
                Assert.Contains("<AuditMessage", message);
                Assert.Contains("GalraNo.Hie.Gateway.Host.Tests", message);
            }
            finally
            {
                factory.Abort();
                repository.Close();
            }
        }
    }

    [CollectionDefinition("Gateway")]
    public class GatewayCollection : ICollectionFixture<GatewayService>
    {
    }
}
