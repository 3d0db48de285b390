using System;
using System.IO;
using System.ServiceModel;
using System.ServiceModel.Channels;
using GalraNo.NextMD.API.WebSiteSim;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    [ServiceContract]
    public interface ISessionEcho
    {
        [OperationContract]
        string SessionId();
    }

    public class SessionEcho : ISessionEcho
    {
        public string SessionId()
        {
            MessageHeaders headers = OperationContext.Current.IncomingMessageHeaders;
            int at = headers.FindHeader("Session-ID", "http://www.galrano.com/ZENDAVO");
            return at < 0 ? null : headers.GetHeader<string>(at);
        }
    }

    public class NextMDWebSiteSimTests : IDisposable
    {
        readonly string settingsFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NextMDAutoUpgrade.dat");

        public void Dispose()
        {
            File.Delete(settingsFile);
        }

        [Fact]
        public void ChannelReachesTheConfiguredCertificateServerWithASessionId()
        {
            string address = "http://127.0.0.1:" + (20000 + new Random().Next(20000)) + "/CertificateServer";
            File.WriteAllText(settingsFile, "<Settings><CertificateServerURI>" + address + "</CertificateServerURI></Settings>");
            var host = new ServiceHost(typeof(SessionEcho), new Uri(address));
            host.AddServiceEndpoint(typeof(ISessionEcho), new BasicHttpBinding(BasicHttpSecurityMode.None), "");
            host.Open();
            try
            {
                Assert.Equal(address, ServiceFactory.GetCertificateServerAddress());
                using (Channel<ISessionEcho> channel = new ServiceFactory().Create<ISessionEcho>())
                {
                    string sessionId = channel.Instance.SessionId();
                    Assert.True(Guid.TryParse(sessionId, out _));
                }
            }
            finally
            {
                host.Close();
            }
        }

        [Fact]
        public void SettingsWithoutCertificateServerGiveNoAddressAndNoChannel()
        {
            File.WriteAllText(settingsFile, "<Settings><Other>x</Other></Settings>");

            Assert.Equal("", ServiceFactory.GetCertificateServerAddress());
            Assert.ThrowsAny<Exception>(() => new ServiceFactory().Create<ISessionEcho>());
        }
    }
}
