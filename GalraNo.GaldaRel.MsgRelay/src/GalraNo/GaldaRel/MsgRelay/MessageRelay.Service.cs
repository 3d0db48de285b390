/*
 * Runs as a Windows service that hosts a .NET Remoting endpoint for RemoteHost. OnStart creates a
 * RemoteHostServer and calls Start, which launches a thread; that thread reads Port and ObjectName
 * from the app settings, registers a TCP channel and publishes RemoteHost under ObjectName.
 * OnStop, also reached from OnShutdown, unregisters the channel, aborts the thread and stops
 * logging. The server's methods pass exceptions to ExceptionHandler instead of letting them reach
 * the service controller.
 */
using System;
using System.ComponentModel;
using System.Configuration;
using System.Configuration.Install;
using System.Diagnostics;
using System.ServiceProcess;

using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Http;
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Serialization.Formatters;

using GalraNo.GaldaRel.Remoting;

using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;

using Microsoft.Win32;

namespace GalraNo.GaldaRel.MsgRelay
{
    /// <summary>
    /// Its ServiceName must stay equal to the name ProjectInstaller registers, or the service
    /// control manager cannot match this process to the installed service.
    /// </summary>
    public class RalmeTra : System.ServiceProcess.ServiceBase
    {
        private System.ComponentModel.Container components = null;

        private RemoteHostServer Host;

        public RalmeTra()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// ServiceBase.Run blocks for the life of the process while the service control manager
        /// calls OnStart and OnStop.
        /// </summary>
        static void Main()
        {
            System.ServiceProcess.ServiceBase[] ServicesToRun;
            ServicesToRun = new System.ServiceProcess.ServiceBase[] { new RalmeTra() };
            System.ServiceProcess.ServiceBase.Run(ServicesToRun);
        }

        private void InitializeComponent()
        {
            this.ServiceName = "GalraNoMsgRelay";
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        protected override void OnCustomCommand(int command)
        {
            base.OnCustomCommand (command);
        }

        protected override void OnStart(string[] args)
        {
            // Start only launches a thread, so OnStart returns before the channel is registered.
            Host = new RemoteHostServer();
            Host.Start();
        }

        protected override void OnStop()
        {
            Host.Stop();
            // Dropping the server means a later OnStart builds a fresh one with its own thread and
            // channel.
            Host = null;
        }

        protected override void OnShutdown()
        {
            this.OnStop();
        }
    }

    public class RemoteHostServer
    {
        private GaldaRelApplicationLogger m_Logger;		//logging and messaging class

        private TcpChannel channel;
        private WellKnownServiceTypeEntry remObj;
        private System.Threading.Thread HostThread;

        public RemoteHostServer()
        {
            try
            {
                m_Logger = new GaldaRelApplicationLogger();

                // Errors are only logged and never shown in a window, because a service has no
                // interactive desktop.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.EnableLogging = true;
            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        ~RemoteHostServer()
        {
            // Runs when the garbage collector finalizes the object, so its timing is not tied to
            // Stop.
            Logger.Info("Remoting Host Service Destructor Called");
            Logger.StopLogging();
        }

        public void Start()
        {
            try
            {
                Logger.Info("Starting Remoting Host Service Object");
                // RemoteHostThread runs once and ends after registration. The registered channel
                // keeps accepting calls on its own after that.
                HostThread = new System.Threading.Thread(new System.Threading.ThreadStart(this.RemoteHostThread));
                HostThread.Start();
            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        public void Stop()
        {
            try
            {
                Logger.Info("Stopping Remoting Host Service Object");
                // Unregistering the channel closes its listening port before the thread is
                // aborted.
                ChannelServices.UnregisterChannel(channel);

                HostThread.Abort();
                HostThread = null;
                Logger.StopLogging();
            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        protected void RemoteHostThread()
        {
            try
            {
                Logger.Trace("Remoting Host Thread Init");
                // A missing Port setting converts to 0. A non-numeric one throws FormatException,
                // which the catch below handles.
                Int32 iPort = System.Convert.ToInt32(ConfigurationManager.AppSettings["Port"]);
                string sObjectName = ConfigurationManager.AppSettings["ObjectName"];

                System.Collections.Hashtable props = new System.Collections.Hashtable();
                props["port"] = iPort;
                props["typeFilterLevel"] = TypeFilterLevel.Full;
                props["name"] = sObjectName;

                // disable users security since we want everyone to be able to connect
                BinaryClientFormatterSinkProvider clientProvider = null;
                // Full filter level lets the server deserialize any serializable type sent by
                // clients, matching the typeFilterLevel property above.
                BinaryServerFormatterSinkProvider serverProvider = new BinaryServerFormatterSinkProvider();
                serverProvider.TypeFilterLevel = TypeFilterLevel.Full;

                // With a null client provider, the channel uses its default sinks for outgoing
                // calls.
                channel = new TcpChannel(props, clientProvider, serverProvider);
                ChannelServices.RegisterChannel(channel, false);

                // Register the Type with the RemotingConfiguration
                RemotingConfiguration.RegisterWellKnownServiceType(   
                                            typeof
                                            (GalraNo.GaldaRel.Remoting.RemoteHost),
                                            sObjectName,
                                            WellKnownObjectMode.Singleton);

                props.Clear();
                props = null;
                
                Logger.Trace("Remoting Host Thread Started");


            }
            catch(Exception e)
            {
                ExceptionHandler.HandleException(e);
            }
         }

    }
}
