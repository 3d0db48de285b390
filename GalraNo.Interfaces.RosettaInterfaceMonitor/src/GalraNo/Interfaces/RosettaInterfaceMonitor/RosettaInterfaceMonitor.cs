/*
 * Hosts the monitor as a Windows service. OnStart registers the process instance, starts file
 * logging at full level and turns off the exception dialog. It then builds a RosettaMonitor over a
 * ServiceConnector, wired to the monitor service's configured name and channels, and starts it.
 * OnStop stops the monitor before stopping logging, so logging stays available while the monitor
 * shuts down.
 */
namespace GalraNo.Interfaces.RosettaInterfaceMonitor
{
    using System.ServiceProcess;
    using GalraNo.Core;
    using System.Reflection;
    using System.IO;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.Common.Remoting;
    using GalraNo.Interfaces.Common.Remoting.Service;
    using GalraNo.Interfaces.Common.Remoting.Core;

    public class RosettaInterfaceMonitor : ServiceBase
    {
        private RosettaMonitor monitor;
        private System.ComponentModel.IContainer components;

        public RosettaInterfaceMonitor()
        {
            this.InitializeComponent();
        }

        protected override void OnStart(string[] args)
        {
            // The log file goes in a LogFiles folder under the directory of the executing
            // assembly, not the process's current directory.
            string executableDir = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            
            InstanceMgr instanceMgr = new InstanceMgr("RosettaMonitor");
            
            InstanceMgr.InitializeProcessInstance(instanceMgr);
            
            string executablePath = string.Format("{0}{1}", executableDir, "\\LogFiles\\RosettaInterfaceMonitorLog.txt");
            
            Logger.StartLogging(new XLogWriter("RosettaInterfaceMonitor", executablePath, LogArchiveManager.Instance.LogArchivePath, LogEncryptionManager.Instance.UseEncryptionForLogging));
            
            // All levels start enabled. MonitorServiceWrapper.RefreshConfig may later switch them
            // according to the server's VerboseLogging setting.
            Logger.LevelSettings.EnableAllLevels();

            // A service has no desktop, so exception handling must not try to show a dialog.
            ExceptionHandler.ShowGUI = false;

            this.monitor = this.CreateRosettaMonitor();

            this.monitor.Start();
        }

        private RosettaMonitor CreateRosettaMonitor()
        {
            // One log wrapper over the default target is shared by the connector and by every
            // client event handler the factory creates.
            var logger = new LogWriterWrapper(Logger.DefaultLogTarget);

            string serviceName = MRI.CurrentRosettaEnvironment.Instance.Services.MonitorServiceName;
            
            string clientAddress = MRI.CurrentRosettaEnvironment.Instance.Channels.MonitorService.ClientChannelName;
            
            string serviceAddress = MRI.CurrentRosettaEnvironment.Instance.Channels.MonitorService.FullChannelAddress;

            var proxyProvider = new ProxyProvider();
            var serverProxyProvider = new ServerProxyProvider(new RegisteredRemoteTypeRepository(), new RemoteTypeRegistrar(), proxyProvider);
            var eventHandlerFactory = new ClientEventHandlerFactory(logger);

            // IMonitorServerCommunication is the proxy interface, and MonitorServiceWrapper later
            // casts its Server to this type.
            ServiceConnector connector = new ServiceConnector(
                serviceName,
                clientAddress,
                serviceAddress,
                typeof(IMonitorServerCommunication),
                new WindowsServiceManager(),
                new ClientChannelManager(new ChannelRegistrar()),
                serverProxyProvider,
                eventHandlerFactory,
                new ClientServiceRegistrar(),
                logger);

            return new RosettaMonitor(connector);
        }

        protected override void OnStop()
        {
            // The monitor is stopped before logging ends, so its shutdown can still be logged.
            // Afterwards the field is cleared.
            this.monitor.Stop();
            this.monitor = null;
            Logger.StopLogging();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            
            base.Dispose(disposing);
        }

        /// <summary>
        /// ServiceName must stay equal to the ServiceInstaller's name in ProjectInstaller.
        /// </summary>
        private void InitializeComponent()
        {
            this.CanHandlePowerEvent = true;
            this.ServiceName = "RosettaInterfaceMonitor";
        }
    }
}
