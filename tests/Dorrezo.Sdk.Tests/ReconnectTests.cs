using System;
using System.Net;
using System.Xml;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.SureScripts;
using Xunit;

namespace Dorrezo.Sdk.Tests
{
    public class ReconnectTests
    {
        private const string Registration = "http://www.ixrevia.com/schema/hcca/ssc/registration/v2";

        // After a disconnect, the next connect registers a listener that takes event notices.
        [Fact]
        public void EventNoticeIsAcceptedAfterDisconnectAndConnect()
        {
            using (FakeConnector connector = new FakeConnector())
            {
                connector.Answers["OpenSession"] = r =>
                    "<OpenSessionResponse xmlns=\"" + Registration + "\"><acceptSession>Ok</acceptSession>"
                    + "<sessionToken>TOKEN-1</sessionToken><ipAddress>127.0.0.1</ipAddress></OpenSessionResponse>";
                connector.Answers["CloseSession"] = r => "<CloseSessionResponse xmlns=\"" + Registration + "\"/>";
                ServiceManager manager = new ServiceManager();
                IConfigurationService config = (IConfigurationService)manager.GetService(new ConfigurationServiceQualifier());
                config.SetProperty("sdk.application.name", "EHR");
                config.SetProperty("sdk.application.vendor", "Test");
                config.SetProperty("sdk.application.version", "1.0");
                InfrastructureServiceQualifier qualifier = new InfrastructureServiceQualifier();
                qualifier.ConnectorUrl = connector.Url;
                qualifier.LocalIP = "127.0.0.1";
                qualifier.LocalPort = 0;
                IInfrastructureService infrastructure = (IInfrastructureService)manager.GetService(qualifier);

                infrastructure.Connect();
                infrastructure.Disconnect();
                infrastructure.Connect();

                XmlDocument open = connector.Requests.FindLast(r => r.Key.EndsWith("/OpenSession")).Value;
                string port = open.GetElementsByTagName("port")[0].InnerText;
                HttpWebRequest notice = (HttpWebRequest)WebRequest.Create("http://127.0.0.1:" + port + "/event/v1/message?messageId=M-6");
                using (HttpWebResponse response = (HttpWebResponse)notice.GetResponse())
                {
                    Assert.Equal(HttpStatusCode.Accepted, response.StatusCode);
                }
                infrastructure.Disconnect();
            }
        }
    }
}
