/*
 * Runs an MLLP server and a TCP client that uses an MLLP formatter against each other over real
 * sockets on this machine's address. Init builds one set of agent options for both ends and wires
 * their connect and disconnect events to two ManualResetEvents, which the tests wait on with a
 * ten-second limit. The server's receive handler reads the number after "Hello" and either replies
 * with "HelloBack" and that number or, when the disconnect flag is set, stops the server. TearDown
 * stops both ends after every test.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using NUnit.Framework;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Unit tests for MLLPServerProvider
    /// Testing for Disconnect scenario
    /// </summary>
    [TestFixture]
    public class TestMLLPServerProviderSerialized
    {
        /// <summary>
        /// Reaches both providers through the TCP_Port option set in Init, so the client connects
        /// to the port the server listens on.
        /// </summary>
        private int port = 4200;
        private Common.AgentInfo agentInfo;
        private TcpTransportProvider client;
        private MLLPServerProvider listenServer;
        /// <summary>
        /// Both the server's connect handler and its disconnect handler set this event, so a wait
        /// only shows that one of them fired; a test calls Reset before the step whose event it
        /// wants to see.
        /// </summary>
        private ManualResetEvent serverConnectDisconnectEvtRecv = null;
        /// <summary>
        /// Both client handlers set this event, the same way as the server event above.
        /// </summary>
        private ManualResetEvent clientConnectDisconnectEvtRecv = null;
        /// <summary>
        /// When true, the receive handler stops the server instead of replying.
        /// </summary>
        private bool disconnect = false;

        /// <summary>
        /// Each of these handlers only sets its event, and the test thread learns of the change by
        /// calling WaitOne.
        /// </summary>
        private void HandleServerOnConnectEvt(object sender, ConnectEventArgs e)
        {
            serverConnectDisconnectEvtRecv.Set();
        }

        private void HandleServerOnDisconnectEvt(object sender, ConnectEventArgs e)
        {
            serverConnectDisconnectEvtRecv.Set();
        }

        private void HandleClientOnConnectEvt(object sender, ConnectEventArgs e)
        {
            clientConnectDisconnectEvtRecv.Set();
        }

        private void HandleClientOnDisconnectEvt(object sender, ConnectEventArgs e)
        {
            clientConnectDisconnectEvtRecv.Set();
        }

        private void server_MLLPSanityOnReceive(object sender, ProviderEventArgs e)
        {
            // The number is taken from everything after the first five characters, e.g. "Hello3"
            // gives Substring(5) = "3" and num = 3.
            string expected = "Hello";
            Assert.IsTrue(e.message.IndexOf(expected) != -1);
            string numStr = e.message.Substring(expected.Length);
            int num = Convert.ToInt32(numStr);
            if (disconnect == true)
            {
                // Reset comes before Stop so that the wait below is satisfied only by the
                // disconnect this stop raises, not by the earlier connect signal.
                serverConnectDisconnectEvtRecv.Reset();
                listenServer.Stop();
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
            }
            else
            {
                // Echoes the received number, e.g. "Hello0" is answered with "HelloBack0", which
                // is the reply the client test compares against.
                listenServer.Send("HelloBack" + num);
            }
        }

        [SetUp]
        public void Init()
        {
            // Both providers are built from this one AgentInfo, so they share the port, the server
            // address and the timeout set below.
            agentInfo = new Common.AgentInfo(Helpers.agentName, Helpers.agentName,
                            new SubClassAgentOptions(),
                            DBInfo.Instance.DSN,
                            DBInfo.Instance.Login,
                            DBInfo.Instance.Password);

            agentInfo.Options["TCP_Port"] = new Core.NGValue(port);
            agentInfo.Options["Server_Address"] = new Core.NGValue(Helpers.GetMachineIP());
            agentInfo.Options["Connection_timeout"] = new Core.NGValue(2000);

            listenServer = new TransportLayer.MLLPServerProvider(agentInfo);
            listenServer.OnConnect += new EventHandler<ConnectEventArgs>(HandleServerOnConnectEvt);
            listenServer.OnDisconnect += new EventHandler<ConnectEventArgs>(HandleServerOnDisconnectEvt);
            listenServer.OnReceive += new EventHandler<ProviderEventArgs>(server_MLLPSanityOnReceive);

            client = new TransportLayer.TcpTransportProvider(agentInfo, new TransportLayer.MessageFormatters.MllpMessageFormatter());
            client.OnConnect += new EventHandler<ConnectEventArgs>(HandleClientOnConnectEvt);
            client.OnDisconnect += new EventHandler<ConnectEventArgs>(HandleClientOnDisconnectEvt);
            // The events are created after the handlers are attached but before any test starts a
            // provider.
            serverConnectDisconnectEvtRecv = new ManualResetEvent(false);
            clientConnectDisconnectEvtRecv = new ManualResetEvent(false);
            // Cleared for each test, so the receive handler replies unless a test sets it.
            disconnect = false;
        }

        [TearDown]
        public void TearDown()
        {
            // Each end is stopped and its reference dropped, so the next Init creates fresh
            // providers and fresh events.
            if (client != null)
            {
                client.Stop();
                client = null;
            }

            if (listenServer != null)
            {
                listenServer.Stop();
                listenServer = null;
            }
        }

        /// <summary>
        /// Has Ignore, so NUnit skips it. When it runs, the flow is: start both ends, send
        /// "Hello0", wait for the server's connect signal, read the echo, stop the client and wait
        /// for its signal, then reset, stop the server and wait for its disconnect.
        /// </summary>
        [Ignore()]
        public void Test_SendData()
        {
            //Start server
            listenServer.Start();
            //Start client
            client.Start();
            //Send some data
            client.Send("Hello" + 0);

            //Wait for server to receive event
            Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));

            //Receive response
            string response = client.Receive();
            Assert.IsTrue(response == "HelloBack" + 0);

            //Client - Stop transport.
            client.Stop();
            //Wait for Client to disconnect event
            Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));

            //Stop server
            serverConnectDisconnectEvtRecv.Reset();
            // The event was reset just above, so only the server's disconnect handler can satisfy
            // the next wait.
            listenServer.Stop();
            //Wait for server to disconnect event
            Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
        }

        /// <summary>
        /// Has Ignore, so NUnit skips it. It creates ten clients first and then uses them one at a
        /// time. Each one starts, sends "Hello" plus the loop count, expects "HelloBack" plus the
        /// same count, and stops before the next one starts, so the server gets ten connections in
        /// a row.
        /// </summary>
        [Ignore()]
        public void Test_ServerStressTest()
        {
            //Start server
            listenServer.Start();

            List<TcpTransportProvider> clientList = new List<TcpTransportProvider>();
            for (int i = 0; i < 10; i++)
            {
                TcpTransportProvider tmpclient = new TransportLayer.TcpTransportProvider(agentInfo, new TransportLayer.MessageFormatters.MllpMessageFormatter());
                clientList.Add(tmpclient);
            }
            int count = 0;
            foreach (TcpTransportProvider tmpclient in clientList)
            {
                //Start client
                tmpclient.Start();
                //Send some data
                tmpclient.Send("Hello" + count);

                //Receive response
                string response = tmpclient.Receive();
                Assert.IsTrue(response == "HelloBack" + count);
                tmpclient.Stop();
                count++;
            }
           
        }
    }
}
