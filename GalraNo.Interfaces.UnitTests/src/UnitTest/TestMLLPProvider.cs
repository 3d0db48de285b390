#region Imports and Declarations

using System;
using System.Collections.Generic;
using NUnit.Framework;
using System.Threading;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.TransportLayer.MessageFormatters;

#endregion

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Test class for MMLP Client and MLLP Server Provider
    /// </summary>
    [TestFixture]
    public class TestMLLPProvider
    {
        #region Variables and Components

        /// <summary>
        /// Client and listener share this port, so both sides must see the same TCP_Port option and
        /// the port must be free on the test machine.
        /// </summary>
        private int port = 4200;
        AgentInfo agentInfo;

        SubClassMLLPClientProvider client;
        MLLPServerProvider listenServer;

        /// <summary>
        /// Holds one provider per accepted connection, in connect order; the receive handler
        /// indexes it by the number after "Hello", so "Hello0" maps to the first connection.
        /// </summary>
        List<ITransportProvider> servicingServerList;
        /// <summary>
        /// Set by every server-side connect and disconnect handler; callers Reset it before an
        /// action and then wait, otherwise an earlier signal would satisfy the wait.
        /// </summary>
        ManualResetEvent serverConnectDisconnectEvtRecv; //wait for connectdisconnect event on the server side
        ManualResetEvent clientConnectDisconnectEvtRecv; //wait for connectdisconnect event on the client side

        EventHandler<ProviderEventArgs> OnReceiverReceive;
        EventHandler<ConnectEventArgs> OnReceiverDisconnect;
        EventHandler<ConnectEventArgs> OnListenerConnect;
        EventHandler<ConnectEventArgs> OnListenerDisconnect;

        /// <summary>
        /// When true, the client connect handler kills the new connection straight away, so a
        /// reconnect attempt never yields a usable link.
        /// </summary>
        bool killConnection;
        /// <summary>
        /// When true, the receive handler stops the serving provider instead of echoing
        /// "HelloBack&lt;n&gt;".
        /// </summary>
        bool disconnect;

        #endregion

        #region Methods

        /// <summary>
        /// listener receives a connect evt and takes care of storing the connection provider
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void HandleListenerOnConnectEvt(object sender, ConnectEventArgs e)
        {
            // Handlers run on transport threads while the test thread reads the list, so every
            // access to shared state goes through the same lock.
            lock (this)
            {
                ITransportProvider serviceProvider = e.iProvider;

                // Handlers are attached before the provider goes into the list and before the
                // signal, so a test that wakes up can at once rely on receive and disconnect
                // events.
                serviceProvider.OnReceive += OnReceiverReceive;             //Receive Evt subscribe
                serviceProvider.OnDisconnect += OnReceiverDisconnect;       //DisconnectEvt subscribe
                servicingServerList.Add(serviceProvider);                   //proivider to servicinglist
                serverConnectDisconnectEvtRecv.Set();                       //set waithandle. done
            }
        }

        /// <summary>
        /// listener receives a disconnect evt and takes care of cleaning up the provider
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void HandleListenerOnDisconnectEvt(object sender, ConnectEventArgs e)
        {
            lock (this)
            {
                // The provider stays in servicingServerList here; only the receiver-side
                // disconnect handler removes it.
                ITransportProvider serviceProvider = e.iProvider;

                serviceProvider.OnReceive -= OnReceiverReceive;         //cleanup onreceive
                serviceProvider.OnDisconnect -= OnReceiverDisconnect;   //cleanup onDisconnect

                serverConnectDisconnectEvtRecv.Set();                   //set waithandle. done
            }
        }

        /// <summary>
        /// receiver gets a disconnect evt.. cleaning up provider
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void HandleReceiverOnDisconnectEvt(object sender, ConnectEventArgs e)
        {
            lock (this)
            {
                ITransportProvider serviceProvider = e.iProvider;

                serviceProvider.OnReceive -= OnReceiverReceive;         //cleanup onreceive
                serviceProvider.OnDisconnect -= OnReceiverDisconnect;   //onDisconnect

                // Removal keeps the list in step with live connections; TearDown loops until the
                // list is empty, so a missing removal would keep it waiting.
                servicingServerList.Remove(serviceProvider);            //removing provider from list

                serverConnectDisconnectEvtRecv.Set();                   //set waithandle. done.
            }
        }

        /// <summary>
        /// client recevies a connect evt.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void HandleClientOnConnectEvt(object sender, ConnectEventArgs e)
        {
            lock (this)
            {
                // The signal is set before any kill, so a waiting test wakes up even if the
                // connection is then dropped.
                clientConnectDisconnectEvtRecv.Set();               //set waithandle, done.

                if (killConnection)                                 //Test case
                {
                    client.KillConnection();
                }
            }
        }

        /// <summary>
        /// client receives a disconnect evt
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void HandleClientOnDisconnectEvt(object sender, ConnectEventArgs e)
        {
            lock (this)
            {
                clientConnectDisconnectEvtRecv.Set();               //set waithandle, done
            }
        }

        /// <summary>
        /// receiver receives data from client.  sends back to client the same data
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void HandleReceiverOnReceiveEvt(object sender, ProviderEventArgs e)
        {
            // The same lock as the other handlers is held during the wait below, so a disconnect
            // handler that needs it on another thread can only run after this handler returns.
            lock (this)
            {
                string hello = "Hello";
                
                //Ensuring that we have received the connection string and extracting the index
                Assert.IsTrue(e.message.IndexOf(hello) != (-1)); 
                // For "Hello3" this yields "3" and picks servicingServerList[3]; a message with no
                // number after "Hello" makes Convert.ToInt32 throw.
                string index = e.message.Substring(hello.Length);
                int id = Convert.ToInt32(index);
                ITransportProvider tp = servicingServerList[id];
                
                if (disconnect)                                     //Test case
                {
                    // Reset before Stop so the following wait is satisfied only by the disconnect
                    // this Stop raises.
                    serverConnectDisconnectEvtRecv.Reset();         //resetting waithandle
                    tp.Stop();                                      //disconnect

                    //resetting and waiting for serverConnectDisconnectEvtRecv signal.  
                    //this is to make sure the data isn't sent to the client after we stop the server provider
                    Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                }
                else
                {
                    // The reply carries the same index, so "Hello0" comes back as "HelloBack0",
                    // which the tests compare against.
                    tp.Send("HelloBack" + id);                      //send data to client.
                }
            }
        }

        #endregion

        #region  Preparation

        /// <summary>
        /// Initialize client and set their event handlers
        /// </summary>
        /// <param name="port"></param>
        /// <param name="ip"></param>
        /// <param name="connectionTimeOut"></param>
        public void InitializeClient(int port, string ip, int connectionTimeOut)
        {
            // The client options are written into the shared agentInfo, which the listener built
            // later in Init also reads, so both use the same port and address.
            agentInfo.Options["TCP_Port"] = new NGValue(port);
            agentInfo.Options["Server_Address"] = new NGValue(ip);
            agentInfo.Options["Connection_timeout"] = new NGValue(connectionTimeOut);
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");

            client = new SubClassMLLPClientProvider(agentInfo, new MllpMessageFormatter());

            client.OnConnect += new EventHandler<ConnectEventArgs>(HandleClientOnConnectEvt);
            client.OnDisconnect += new EventHandler<ConnectEventArgs>(HandleClientOnDisconnectEvt);
            // A new event is created on each call, so a test that calls this again starts with an
            // unsignalled client handle.
            clientConnectDisconnectEvtRecv = new ManualResetEvent(false);
        }

        /// <summary>
        /// Initializing listener server and client
        /// setting Event handler
        /// </summary>
        [SetUp]
        public void Init()
        {
            // Immediate processing here, unlike the Batch setting in the HTTP tests.
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentBehaviorInfo.DirectionEnum.Bi, AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.Immediate);

            // The timeout of 2000 is passed to the client as the Connection_timeout option.
            InitializeClient(this.port, Helpers.GetMachineIP(), 2000);

            OnListenerConnect = new EventHandler<ConnectEventArgs>(HandleListenerOnConnectEvt);
            OnListenerDisconnect = new EventHandler<ConnectEventArgs>(HandleListenerOnDisconnectEvt);

            listenServer = new MLLPServerProvider(agentInfo);
            listenServer.OnConnect += OnListenerConnect;
            listenServer.OnDisconnect += OnListenerDisconnect;
            serverConnectDisconnectEvtRecv = new ManualResetEvent(false);

            //serviceProvider evt
            OnReceiverReceive = new EventHandler<ProviderEventArgs>(HandleReceiverOnReceiveEvt);
            // These delegates are kept in fields because the same instances are needed to
            // unsubscribe; a new delegate would not remove the handler.
            OnReceiverDisconnect = new EventHandler<ConnectEventArgs>(HandleReceiverOnDisconnectEvt);
            killConnection = false;
            disconnect = false;
            servicingServerList = new List<ITransportProvider>();
        }

        /// <summary>
        /// Close client and server connectiosn
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            // Teardown order is client first, then listener, then any remaining serving providers,
            // with pauses between so each side finishes its own disconnect work.
            lock (this)
            {
                if (client != null)
                {
                    client.Stop();
                    Thread.Sleep(800);  // hack!
                    client = null;
                }

                Thread.Sleep(800); // hack!
                if (listenServer != null)
                {
                    listenServer.Stop();        // let base class clean it up -- for now - I do not have a better working solution.  Stopping and starting breaks a lot of times
                    Thread.Sleep(800);
                    listenServer = null;
                }

                if (servicingServerList != null)
                {
                    // Each Stop must raise a disconnect that removes the provider from the list;
                    // if none arrives within 10 seconds the assert fails rather than looping
                    // forever.
                    while (servicingServerList.Count > 0)
                    {
                        serverConnectDisconnectEvtRecv.Reset();
                        ITransportProvider serving = servicingServerList[0];
                        // The lock is released while waiting so the disconnect handler can run.
                        Monitor.Exit(this);
                        try
                        {
                            serving.Stop();
                            Thread.Sleep(800); // hack!
                            Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                        }
                        finally
                        {
                            Monitor.Enter(this);
                        }
                    }
                }
            }
        }

        #endregion

        #region  Server test - no connection

        /// <summary>
        /// This test case ensures that we cannot receive data from listening server
        /// in the event a server doesn't have a TP
        /// </summary>
        [Ignore]
        [ExpectedException(typeof(ApplicationException))]
        public void Test_Server_Receive()
        {
            // With no accepted connection there is nothing to read from, so Receive is expected to
            // throw ApplicationException.
            listenServer.Receive();
        }

        /// <summary>
        /// Test that will show a server can't be started twice on the same port
        /// </summary>
        [Ignore]
        public void Test_Server_StartTwice()
        {   
            listenServer.Start();
            try
            {
                listenServer.Start();
                Assert.Fail();
            }
            catch (Exception e)
            {
                // Only the message text is checked, so a change of wording in the provider makes
                // this test fail.
                Assert.IsTrue(e.Message.IndexOf("A socket is already bound on port " ) != (-1));
            }
        }

        /// <summary>
        /// This test case ensures that nothing bad happens if stop is called
        /// twice on the listening server
        /// </summary>
        [Ignore]
        public void Test_Server_StopTwice()
        {
            try
            {
                listenServer.Start();
                listenServer.Stop();
                // The wait shows the first Stop raised a disconnect; the reset then lets the
                // second Stop run without a stale signal.
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                serverConnectDisconnectEvtRecv.Reset();
                listenServer.Stop();
            }
            catch (Exception e)
            {
                Console.WriteLine(String.Format("Exception '{0}' in Test_Server_StopTwice '{1}' ", e.Message, e.StackTrace));
                throw;
            }
        }
        #endregion

        #region Client Test - no connection

        /// <summary>
        /// Ensure a socket exception is thrown when the listener server is not started
        /// and an attempt is made to connect to it from the client
        /// </summary>
        [ExpectedException(typeof(System.Net.Sockets.SocketException))]
        [Ignore]
        public void Test_Client_Start_NoServer()
        {
            client.Start();
        }
        /// <summary>
        /// Sets a very short connection timeout and then a longer one.
        /// Both of them are compared to ensure that the longer timeout thorws a socket exception that takes longer
        /// to come back
        /// </summary>
        [Ignore]
        public void Test_Client_Timeout()
        {
            // A 1 ms connection timeout replaces the client built in Init, so the first Receive
            // fails almost at once.
            InitializeClient(this.port, Helpers.GetMachineIP(), 1);
            listenServer.Start();
            
            //Start client and make sure things work properly
            client.Start();     //Actual connection made
            Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));


            //TimeOut1 - a very short timeout prevents receipt of data
            //and should throw a socket exception quickly
            DateTime startTime = DateTime.MinValue;
            TimeSpan time1 = TimeSpan.Zero;
            TimeSpan time2 = TimeSpan.Zero;

            try
            {
                startTime = DateTime.Now;
                client.Receive();
            }
            catch (Exception e1)
            {
                // The elapsed time is only recorded on failure; if Receive returned normally time1
                // stays zero.
                time1 = DateTime.Now - startTime;
                client.Stop();  //Cleanup mess
                Assert.IsTrue(e1.Message.IndexOf("A connection attempt failed because the connected party did not properly respond after a period of time, or established connection failed because connected host has failed to respond") != (-1));
            }

            //TimeOut2 - a longer timeout
            //This should thorw a socket exception after the timeout with nobody responding
            try
            {
                // A second client with a 500 ms timeout; the assert at the end needs its failure
                // to take longer than the first.
                InitializeClient(this.port, Helpers.GetMachineIP(), 500);
                client.Start();
                startTime = DateTime.Now;
                client.Receive();
            }
            catch (Exception e2)
            {
                time2 = DateTime.Now - startTime;
                Assert.IsTrue(e2.Message.IndexOf("A connection attempt failed because the connected party did not properly respond after a period of time, or established connection failed because connected host has failed to respond") != (-1));
            }

            Assert.IsTrue(time2 > time1);   //timeout1 < timout2
        }

        /// <summary>
        /// Ensure the server can accept a client connection
        /// and alert on client connection / disconnection
        /// </summary>
        [Ignore]
        public void Test_Server_ClientConnection()
        {
            try
            {
                listenServer.Start();

                // Reset before Start so the wait measures this connect, not a leftover signal.
                clientConnectDisconnectEvtRecv.Reset();
                client.Start();

                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                clientConnectDisconnectEvtRecv.Reset();
                client.Stop();
                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));

                serverConnectDisconnectEvtRecv.Reset();
                listenServer.Stop();
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
            }
            catch (Exception e)
            {
                Console.WriteLine(String.Format("Exception '{0}' in Test_Server_ClientConnection '{1}' ", e.Message, e.StackTrace));
                throw;
            }
        }
        #endregion

        #region Client Send/Receive methods

        /// <summary>
        /// Commit shouldn't throw exceptions or cause a message transfer
        /// just sets a flag 
        /// </summary>
        [Ignore]
        public void Test_Client_Commit()
        {
            try
            {
                client.Commit();
            }
            catch (Exception e)
            {
                Console.WriteLine(String.Format("Exception '{0}' in Test_Client_Commit '{1}' ", e.Message, e.StackTrace));
                throw;
            }
        }
        
        /// <summary>
        /// Trying to send data when no one is connected.
        /// Asserts that data is sent once connection is made and stuff
        /// is in the buffer
        /// </summary>
        [Ignore]
        public void Test_Client_SendNotConnected()
        {
            try
            {
                listenServer.Start();
                // No Start is called first: Send is expected to open the connection itself, and
                // both sides must then report a connect.
                client.Send("Hello0");  //connection occurs

                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
            }
            catch (Exception e)
            {
                Console.WriteLine(String.Format("Exception {0} In Test_Client_SendNotConnected. {1} ", e.Message, e.StackTrace));
                throw;
            }
        }
        /// <summary>
        /// Ensures data isn't sent if connection is closed
        /// </summary>
        [Ignore]
        public void Test_SendDataOnClosedConnection()
        {
            listenServer.Start();
            
            //Make client connect
            client.Start();         
            try
            {
                //Killing connection to cause trouble
                client.KillConnection();    
                // Set after the first kill so that the reconnect made by Send is killed again in
                // the connect handler, leaving Send with no connection.
                killConnection = true;
                clientConnectDisconnectEvtRecv.Reset();
                client.Send("Hello0");  //sends after reconnect

                //Waits for connect evt, in the event it connects
                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                Assert.Fail();
            }
            catch (Exception e)
            {
                // The assert checks the exact exception text; Assert.Fail above also lands here,
                // so its message must differ for the test to fail.
                Assert.IsTrue(e.Message == "Send failed, not connected to server");
            }
        }

        /// <summary>
        /// client can send a receive data
        /// </summary>
        [Ignore]
        public void Test_ClientSendAndReceiveData()
        {
            try
            {
                listenServer.Start();
                client.Start();
                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false)); //Connection made
                client.Send("Hello0");                                                                      //sending
                // The server signal comes from the connect handler, so the list check below should
                // see exactly one provider.
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));  //Connection evt made
                Assert.IsTrue(servicingServerList.Count == 1); //Check Connection evt made
                string response = client.Receive();                                                             //client waits for response
                // The expected reply is "HelloBack0" because the message "Hello0" names connection
                // index 0.
                Assert.IsTrue(response == "HelloBack" + 0);                                                     //response sent back.  check
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception in Test_ClientSendAndReceiveData {0}", e.InnerException);
                throw;
            }
        }

        /// <summary>
        /// server dies while client is in receive mode
        /// </summary>
        [Ignore]
        public void Test_ServerDisconnectWhileClientReceive()
        {
            try
            {
                // Set before anything connects, so the very first message makes the server drop
                // the connection instead of replying.
                disconnect = true;                      //we want it to disconnect instead of sending back hello world
                listenServer.Start();
                client.Start();
                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));     //connection      
                client.Send("Hello0");      //server should disconnect itself
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));    //proper side is dead
                string message = client.Receive();      //string should be empty and nothing should be there
                // After the server side stops, Receive is expected to return an empty string
                // rather than throw.
                Assert.IsTrue(message == string.Empty);
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception {0} in Test_ServerDisconnectWhileClientReceive {1}", e.Message, e.StackTrace);
                throw;
            }
        }

        /// <summary>
        /// client can send data back to a server and receive data back
        /// then server dies, client tries again and succeeds
        /// </summary>
        [Ignore]
        public void Test_ClientSendServerDies()
        {
            try
            {
                listenServer.Start();
                client.Start();
                client.Send("Hello0");
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));    //done when connection evt is received on server side.
                string response = client.Receive();
                
                Assert.IsTrue(response == "HelloBack" + 0);
                Assert.IsTrue(servicingServerList.Count == 1);
                serverConnectDisconnectEvtRecv.Reset();
                // Stopping the only serving provider, then waiting for its disconnect, leaves the
                // client with a dead link for the next Send.
                servicingServerList[0].Stop();//we wish to resetart server and data thing.

                //waiting for handler to be called.  done.  to prevent this test from dying
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                // The old provider is cleared so the reconnect gets index 0 again, matching the
                // "Hello0" message sent next.
                servicingServerList.Clear();
                clientConnectDisconnectEvtRecv.Reset();//resetting client handle as well
                
                //the following sends data after reconnecting
                client.Send("Hello0");

                // The server wait is satisfied by the new connection; the client wait confirms the
                // client reconnected as well.
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));    //server
                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));    //client

                response = client.Receive();    //response back
                Assert.IsTrue(response == "HelloBack" + 0); //checking response value
                Assert.IsTrue(servicingServerList.Count == 1);
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception in Test_ClientSendServerDies {0}", e.InnerException);
                throw;
            }
        }

        /// <summary>
        /// client can send data back to a server and receive data back
        /// then server dies, client tries again and fails due to listener server going down as well
        /// This test case is similar to last but listenserver goes down as well
        /// </summary>
        [Ignore]
        public void Test_ClientSendServerDiesListenServerDies()
        {
            try
            {
                listenServer.Start();
                client.Start();
                client.Send("Hello0");
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));    //done when connection evt is received on server side.
                string response = client.Receive();

                Assert.IsTrue(response == "HelloBack" + 0);
                Assert.IsTrue(servicingServerList.Count == 1);
                serverConnectDisconnectEvtRecv.Reset();
                servicingServerList[0].Stop();//we wish to resetart server and data thing.

                //waiting for handler to be called.  done
                Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                servicingServerList.Clear();

                clientConnectDisconnectEvtRecv.Reset();//resetting client handle as well
                //the following sends data after reconnecting
                client.Send("Hello0");
                Assert.IsTrue(clientConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));    //client
                response = client.Receive();    //response back
                Assert.IsTrue(response == "HelloBack" + 0); //checking response value

                //stopping server and then let client try again.
                listenServer.Stop();

                // Remaining serving providers are stopped one at a time; each disconnect removes
                // its entry, which ends the loop.
                if (servicingServerList != null)                        //in the case the servicing list isn't empty
                {
                    while (servicingServerList.Count > 0 )
                    {
                        serverConnectDisconnectEvtRecv.Reset();
                        servicingServerList[0].Stop();
                        Assert.IsTrue(serverConnectDisconnectEvtRecv.WaitOne(new TimeSpan(0, 0, 0, 10, 0), false));
                    }
                }

            }
            catch (Exception e)
            {
                Console.WriteLine(String.Format("Exception in Test_ClientSendServerDiesListenServerDies, {0}", e.InnerException));
                throw;
            }

            //client cannot receive data since server is dead
            try
            {
                // The listener is stopped, so the reconnect Send tries must fail with the
                // not-connected message.
                clientConnectDisconnectEvtRecv.Reset();
                client.Send("Hello0");
                Assert.Fail();
            }
            catch (Exception e)
            {
                Assert.IsTrue(e.Message == "Send failed, not connected to server");
            }
        }
        #endregion

    }
}
