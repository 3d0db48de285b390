using System;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.SureScripts;
using Dorrezo.Sdk.SureScripts.Data;
using Xunit;

namespace Dorrezo.Sdk.Tests
{
    public class RefillRequestTests
    {
        private const string MessagingNs = "http://www.ixrevia.com/schema/hcca/ssc/messaging/v2";
        private const string Ssc = "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts";
        private const string Dt = "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data";

        [Fact]
        public void EventNotice_FetchesTheRefillRequest_RaisesTheEvent_AndAcknowledgesWithTheHandlersReceipt()
        {
            using (FakeConnector connector = new FakeConnector())
            {
                string fetchedId = null;
                connector.Answers["GetMessage"] = request =>
                {
                    XmlNamespaceManager ns = new XmlNamespaceManager(request.NameTable);
                    ns.AddNamespace("m", MessagingNs);
                    fetchedId = request.SelectSingleNode("//m:GetMessage/m:messageId", ns).InnerText;
                    string refill = "<ssc:RefillRequest xmlns:ssc=\"" + Ssc + "\" xmlns:dt=\"" + Dt + "\">"
                        + "<dt:PrescriberOrderNumber>RX-77</dt:PrescriberOrderNumber></ssc:RefillRequest>";
                    return "<GetMessageResponse xmlns=\"" + MessagingNs + "\"><message>"
                        + Convert.ToBase64String(Encoding.UTF8.GetBytes(refill)) + "</message></GetMessageResponse>";
                };
                ManualResetEvent acknowledged = new ManualResetEvent(false);
                XmlDocument ack = null;
                connector.Answers["Acknowledge"] = request => { ack = request; acknowledged.Set(); return ""; };

                IConnector connection = PrescriberTests.Connect(new ServiceManager(), connector);
                IPrescriberService prescriber = connection.NewPrescriberService();
                string received = null;
                prescriber.IncomingRefillRequest += (sender, e) =>
                {
                    received = e.RefillRequest.PrescriberOrderNumber;
                    Receipt receipt = new Receipt();
                    receipt.Status = MessageStatus.Rejected;
                    receipt.Description = "no refills left";
                    e.ReturnReceipt = receipt;
                };

                // The listener's address is the one the connect registered with OpenSession.
                XmlDocument open = connector.Requests.Find(r => r.Key.EndsWith("/OpenSession")).Value;
                string port = open.GetElementsByTagName("port")[0].InnerText;
                HttpWebRequest notice = (HttpWebRequest)WebRequest.Create("http://127.0.0.1:" + port + "/event/v1/message?messageId=M-5&retry=0");
                using (HttpWebResponse response = (HttpWebResponse)notice.GetResponse())
                {
                    Assert.Equal(HttpStatusCode.Accepted, response.StatusCode);
                }

                Assert.True(acknowledged.WaitOne(TimeSpan.FromSeconds(20)));
                Assert.Equal("M-5", fetchedId);
                Assert.Equal("RX-77", received);
                XmlNamespaceManager m = new XmlNamespaceManager(ack.NameTable);
                m.AddNamespace("m", MessagingNs);
                Assert.Equal("M-5", ack.SelectSingleNode("//m:Acknowledge/m:messageId", m).InnerText);
                Assert.Equal("reject", ack.SelectSingleNode("//m:Acknowledge/m:acknowledgeStatus", m).InnerText);
                Assert.Equal("TOKEN-1", ack.SelectSingleNode("//m:Acknowledge/m:sessionToken", m).InnerText);
            }
        }
    }
}
