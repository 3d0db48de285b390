/*
 * Runs a UDPServerProvider on the fixed port 12345 and checks it with a UdpClient that sends ASCII
 * datagrams to the machine's address. SetUp builds a by-line AgentInfo, a new server and a receive
 * handler, then starts the server. TearDown detaches the handler, stops the server and disposes
 * it, so each test sees a freshly started server. The handler stores each received message and
 * sets serverMessageReceivedEvt, which tests wait on for up to 10 seconds before asserting on the
 * list. The remaining tests check repeated Start and Stop, the lack of acknowledgement support,
 * and that Send, Commit and Receive throw NotImplementedException.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Text;
using System.Net.Sockets;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Common;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest 
{
    [TestFixture]    
    public class TestUDPServer
    {
        private EventHandler<ProviderEventArgs> eventHandler_onReceive;
        private UDPServerProvider server;
        private int serverPort = 12345;
        private ManualResetEvent serverMessageReceivedEvt;
        /// <summary>
        /// Messages in send order; the multi-message test compares its count with
        /// messageReceivedList after each send.
        /// </summary>
        private List<string> messageToSendList = new List<string>();
        private List<string> messageReceivedList = new List<string>();
               
        private AgentInfo agentInfo;

        #region Helper Methods

        /// <summary>
        /// Runs on whichever thread the server raises OnReceive from; it appends e.message, then
        /// releases the waiting test.
        /// </summary>
        private void UDPMessageReceived(object sender, ProviderEventArgs e)
        {
            messageReceivedList.Add(e.message);
            this.serverMessageReceivedEvt.Set();
        }
        #endregion

        //
        // Use the attributes to mark up startup and teardown of the test suite
        //        
        [SetUp]
        public void Init()
        {            
            // processingType ByLine is passed as a named optional argument; the other arguments
            // match the file provider tests.
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, processingType: AgentBehaviorInfo.ProcessingTypeEnum.ByLine);
            this.messageToSendList.Clear();
            this.messageReceivedList.Clear();

            // A new, unsignalled event for each test.
            this.serverMessageReceivedEvt = new ManualResetEvent(false);            
            this.server = new UDPServerProvider(this.agentInfo, this.serverPort);
            this.eventHandler_onReceive = new EventHandler<ProviderEventArgs>(UDPMessageReceived);
            this.server.OnReceive += this.eventHandler_onReceive;
            this.server.Start();
        }

        [TearDown]
        public void TearDown()
        {
            this.server.OnReceive -= this.eventHandler_onReceive;
            this.server.Stop();
            this.server.Dispose();
        }

        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
        }

        [Test]
        public void Test_ClientSendServerReceivesOneMessage()
        {            
            // This UdpClient constructor sets the default remote host and port, so Client.Send
            // needs no endpoint.
            UdpClient sendClient = new UdpClient(Helpers.GetMachineIP(), this.serverPort);
            string sendMessage = "Test_ClientSendServerReceives";
            sendClient.Client.Send(Encoding.ASCII.GetBytes(sendMessage));

            // WaitOne returns false on timeout, which fails the assertion; after that, exactly one
            // message must be stored, equal to the text that was sent.
            Assert.IsTrue(this.serverMessageReceivedEvt.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
            Assert.IsTrue(this.messageReceivedList.Count == 1);
            Assert.IsTrue(sendMessage == this.messageReceivedList[0]);
        }

        [Test]
        public void Test_ClientSendServerReceivesMultipleMessages()
        {            
            UdpClient sendClient = new UdpClient(Helpers.GetMachineIP(), this.serverPort);

            for (int counter = 0; counter < 10; counter++)
            {
                // Resetting before each send makes each wait cover only this message, so after the
                // wait the list length equals the sent count and index counter holds this message,
                // for example 3_Test_ClientSendServerReceives on the fourth pass.
                this.serverMessageReceivedEvt.Reset();
                string sendMessage = string.Format("{0}_{1}", counter, "Test_ClientSendServerReceives");

                this.messageToSendList.Add(sendMessage);
                sendClient.Client.Send(Encoding.ASCII.GetBytes(sendMessage));
                Assert.IsTrue(this.serverMessageReceivedEvt.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));

                Assert.IsTrue(this.messageReceivedList.Count == this.messageToSendList.Count);
                Assert.IsTrue(sendMessage == this.messageReceivedList[counter]);
            }
        }
       
        [Test]
        public void Test_StartServerTwice()
        {
            Assert.IsTrue(this.server.IsRunning == true); //first time started

            //Start twice, make sure nothing happens
            this.server.Start();
            // A second Start on a running server is expected to leave IsRunning true.
            Assert.IsTrue(this.server.IsRunning == true);
        }

        [Test] 
        public void Test_StopServerTwice()
        {
            this.server.Stop(); //first time stopped
            // Stopping a server that is already stopped is expected to change nothing; TearDown
            // then calls Stop a third time.
            Assert.IsTrue(this.server.IsRunning == false);

            //Stop twice, make sure nothing happens
            this.server.Stop();
            Assert.IsTrue(this.server.IsRunning == false);
        }

        [Test]
        public void Test_ServerSupportsAck()
        {
            // The server is expected not to support acknowledgements.
            Assert.IsTrue(this.server.SupportsAck == false);
        }

        [Test]
        [ExpectedException(typeof(NotImplementedException))]
        public void Test_ServerNotImplemented_Send()
        {
            //Server should not implement send
            this.server.Send("");
        }

        [Test]
        [ExpectedException(typeof(NotImplementedException))]
        public void Test_ServerNotImplemented_Commit()
        {
            //Server should not implement commit
            this.server.Commit();
        }

        [Test]
        [ExpectedException(typeof(NotImplementedException))]
        public void Test_ServerNotImplemented_Receive()
        {
            //Server should not implement receive
            this.server.Receive();
        }

    }
}
