/*
 * Connects this process as a .NET Remoting client to a Windows service over IPC and registers a
 * callback object with it. InitializeMonitorConnection holds a lock while it checks the service
 * status, registers a local IPC channel once, registers the server interface as a well-known
 * client type and gets a proxy, then retries registering the callback for a few seconds. The
 * monitorServiceIsRunning flag is set once a proxy exists and cleared when registration fails or
 * on Disconnect. Disconnect and Dispose unregister from the server, drop the proxy and callback,
 * and remove the channel; they do not take the lock.
 */
using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.ServiceProcess;
using System.Threading;

using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.Remoting;


namespace RosettaInterfaceMonitor
{
    public class MonitorRemotingManager: IDisposable
    {
        /// <summary>
        /// Created on first initialization and reused afterwards; set back to null only when
        /// unregistering it succeeds.
        /// </summary>
        private IpcChannel monitorClientChannel;
        private string monitorClientChannelName = "RosettaMonitorClientChannel";

        /// <summary>
        /// Null until ConnectToServer succeeds, and null again after UnRegisterClient.
        /// </summary>
        private IMonitorServerCommunication server;
        private bool monitorServiceIsRunning;

        /// <summary>
        /// Serializes calls to InitializeMonitorConnection so two threads cannot create the channel
        /// or register the callback at the same time.
        /// </summary>
        private readonly object connectionLock = new object();

        private MonitorClientCommunication client;

        public MonitorRemotingManager()
        {
        }

        public IpcChannel MonitorClientChannel
        {
            get { return monitorClientChannel; }
        }

        public IMonitorServerCommunication Server
        {
            get { return server; }
        }

        public bool MonitorServiceIsRunning
        {
            get { return monitorServiceIsRunning; }
        }

        public MonitorClientCommunication Client
        {
            get { return client; }
        }

        public void InitializeMonitorConnection(MonitorClientWrapper clientWrapper)
        {
            lock (connectionLock)
            {
                // If the service is not running, nothing is registered and the existing state is
                // left unchanged.
                if (RosettaServiceIsRunning())
                {
                    // The channel is set up before connecting so that it exists when the proxy is
                    // created and the callback object is handed to the server.
                    RegisterClientCallBackChannel();
                    ConnectToServer();
                    RegisterClientSync(clientWrapper);
                }
                else
                {
                    Logger.Info("Monitor Service is not running");
                }
            }
        }

        private bool RosettaServiceIsRunning()
        {
            try
            {
                var ctrl = new ServiceController("RosettaInterfaceService");

                // Only Running counts; states such as StartPending or Paused return false. Reading
                // Status for a service that is not installed throws, which the catch turns into
                // false.
                return (ctrl.Status == ServiceControllerStatus.Running);
            }
            catch (Exception exc)
            {
                Logger.Error("MonitorRemotingManager.RosettaServiceIsRunning threw exception: " + exc);
                return false;
            }
        }

        private void RegisterClientCallBackChannel()
        {
            Logger.Trace("MonitorRemotingManager.RegisterClientCallBackChannel called");
            try
            {
                // A channel left over from an earlier call is reused, because registering a second
                // channel under the same name would fail.
                if (monitorClientChannel == null)
                {
                    var properties = new Hashtable();
                    properties["name"] = monitorClientChannelName;
                    properties["portName"] = monitorClientChannelName;
                    properties["authorizedGroup"] = "Everyone";

                    var binaryProvider = new BinaryClientFormatterSinkProvider();
                    // The portName property makes the channel listen on a named pipe as well as
                    // send. A null server sink provider leaves incoming calls on the channel's
                    // default sink chain.
                    monitorClientChannel = new IpcChannel(properties, binaryProvider, null);

                    ChannelServices.RegisterChannel(monitorClientChannel, false);
                }
            }
            catch (Exception exc)
            {
                Logger.Error("MonitorRemotingManager.RegisterClientCallBackChannel threw Exception: " + exc);
            }
            Logger.Trace("MonitorRemotingManager.RegisterClientCallBackChannel exited");
        }

        private void ConnectToServer()
        {
            Logger.Trace("MonitorRemotingManager.ConnectToServer called");
            try
            {
                var ipcChannelString = RosettaRemotingHelper.GetFullRosettaMonitorIpcPath();

                RegisterWellKnownTypeOnce(ipcChannelString);

                // Connect only builds a proxy; the server is first contacted by the Register call.
                // The flag below therefore means that a proxy exists, not that the service has
                // answered.
                server = (IMonitorServerCommunication)RemotingServices.Connect(typeof(IMonitorServerCommunication), ipcChannelString);

                monitorServiceIsRunning = true;

                Logger.Info("Rosetta Monitor Successfully Connected to Rosetta Service.");
            }
            catch (Exception exc)
            {
                Logger.Error("MonitorRemotingManager.ConnectToServer failed : " + exc);
                Logger.Info("MonitorRemotingManager.IsRunning = False");
            }
            Logger.Trace("MonitorRemotingManager.ConnectToServer exited");
        }

        private void RegisterWellKnownTypeOnce(string ipcChannelString)
        {
            Logger.Trace("MonitorRemotingManager.RegisterWellKnownTypeOnce called");
            try
            {
                var alreadyExists = false;
                // The check matches by interface type only, so an entry registered earlier with
                // another URL is kept as it is.
                foreach (WellKnownClientTypeEntry entry in RemotingConfiguration.GetRegisteredWellKnownClientTypes())
                {
                    if (entry.ObjectType == typeof(IMonitorServerCommunication))
                        alreadyExists = true;
                }

                if (!alreadyExists)
                    RemotingConfiguration.RegisterWellKnownClientType(new WellKnownClientTypeEntry(typeof(IMonitorServerCommunication), ipcChannelString));
            }
            catch (Exception exc)
            {
                Logger.Error("MonitorRemotingManager.RegisterWellKnownTypeOnce threw Exception : " + exc);
            }
            Logger.Trace("MonitorRemotingManager.RegisterWellKnownTypeOnce exited");
        }

        private void RegisterClientSync(MonitorClientWrapper clientWrapper)
        {
            Logger.Trace("MonitorRemotingManager.RegisterClientSync called");
            try
            {
                if (monitorServiceIsRunning)
                {
                    client = new MonitorClientCommunication(clientWrapper);

                    var tempTime = DateTime.Now;
                    var endTime = DateTime.Now;

                    bool registered = false;
                    Exception lastError = null;

                    // Retries immediately, with no pause between attempts, while the Seconds
                    // component of the elapsed TimeSpan is 5 or less. For example, after 3.2 s it
                    // is 3 and another attempt runs; after 6.0 s it is 6 and the loop stops.
                    while (!registered && (endTime - tempTime).Seconds <= 5)
                    {
                        try
                        {
                            server.Register(client);
                            registered = true;
                        }
                        catch (Exception regExc)
                        {
                            registered = false;
                            lastError = regExc;
                        }

                        endTime = DateTime.Now;
                    }

                    // After the last failure, only the final exception is logged, and the flag is
                    // cleared so callers see that no connection exists.
                    if (!registered)
                    {
                        Logger.Error("MonitorRemotingManager.RegisterClientSync failed : " + lastError);
                        Logger.Info("MonitorRemotingManager.IsRunning = False");
                        monitorServiceIsRunning = false;
                    }
                }
            }
            catch (Exception exc)
            {
                Logger.Error("MonitorRemotingManager.RegisterClientSync failed : " + exc);

                Logger.Info("MonitorRemotingManager.IsRunning = False");

                monitorServiceIsRunning = false;
            }
            Logger.Trace("MonitorRemotingManager.RegisterClientSync exited");
        }

        public void Disconnect()
        {
            Logger.Trace("MonitorRemotingManager.Disconnect called");
            // The server is told to unregister while the channel is still registered, since the
            // proxy call goes out through it.
            UnRegisterClient();
            UnRegisterClientChannel();
            monitorServiceIsRunning = false;
            Logger.Trace("MonitorRemotingManager.Disconnect exited");
        }

        public void UnRegisterClient()
        {
            Logger.Trace("MonitorRemotingManager.UnRegisterClient called");
            try
            {
                // Any failure here, for example a service that has already stopped, is ignored so
                // that the local references are still cleared.
                if (server != null)
                    server.UnRegister();
            }
            catch 
			{
			}
			server = null;
            client = null;
            GC.Collect();    
            Logger.Trace("MonitorRemotingManager.UnRegisterClient exited");
        }

        public void UnRegisterClientChannel()
        {
            Logger.Trace("MonitorRemotingManager.UnRegisterClientChannel called");
            try
            {
                if (monitorClientChannel != null)
                {
                    ChannelServices.UnregisterChannel(monitorClientChannel);
                    // This is cleared only on success; if unregistering throws, the field keeps
                    // the channel, and the next initialization reuses it instead of creating a new
                    // one.
                    monitorClientChannel = null;
                }
            }
            catch (Exception exc)
            {
                Logger.Error("MonitorRemotingManager.UnRegisterChannel threw exception : " + exc);
                Logger.Error("Failed to UnRegisterChannel \"" + monitorClientChannel.ChannelName + "\"");
            }
            Logger.Trace("MonitorRemotingManager.UnRegisterClientChannel exited");
        }

        public void Dispose()
        {
            // Does the same teardown as Disconnect, but leaves monitorServiceIsRunning as it was.
            UnRegisterClient();
            UnRegisterClientChannel();
        }
    }
}
