/*
 * Runs a set of WCF service hosts inside one Windows service process, and provides an installer
 * that installs that process under the LocalSystem account. The constructor sets the service name,
 * makes sure an Application event log source with that name exists, and then builds the host
 * factory. OnStart closes any hosts left from an earlier start, then opens one host per service
 * type, with a RunParameterInspectors behavior added to every endpoint. Opened hosts are kept in a
 * shared list that OnStop and the next OnStart both close and empty. Progress and failures are
 * written to the event log under the service name.
 */
using System;
using System.ComponentModel;
using System.Configuration.Install;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceProcess;

namespace GalraNo.Hie.Gateway.Service
{
    using System.Collections.Generic;
    using System.ServiceModel.Description;

    using GalraNo.Hie.Gateway.AtnaAuditClientServices;
    using GalraNo.Hie.Gateway.GalraNoServices;
    using GalraNo.Hie.Gateway.PatientServices;
    using GalraNo.Hie.Gateway.SamlSecurity;
    using GalraNo.Hie.Gateway.XdrServices;
    using GalraNo.Hie.Gateway.XdsClientServices;

    public class HieGatewayWindowsService : ServiceBase
    {
        private const string EventLogLog = "Application";

        /// <summary>
        /// Assigned once in the constructor, after the event log source is ready, and read by
        /// CreateServiceHost for every host.
        /// </summary>
        private readonly HieGatewayServiceHostFactory serviceHostFactory = null;
        /// <summary>
        /// Holds only hosts whose Open call returned, because CreateServiceHost adds a host after
        /// opening it; CloseAndClearExistingServiceHosts closes and empties this list.
        /// </summary>
        private List<ServiceHostBase> serviceHosts = new List<ServiceHostBase>();

        public HieGatewayWindowsService()
        {
            try
            {
                this.ServiceName = "GalraNoShare.WebServices";
                // Must come after ServiceName is set, because the source is created and named from
                // it; the catch below also writes its entries under that name.
                this.CreateEventLogSource();
                
                this.serviceHostFactory = new HieGatewayServiceHostFactory();
            }
            catch (Exception exception)
            {
                System.Diagnostics.EventLog.WriteEntry(
                    this.ServiceName,
                    String.Format("Error initializing HieGatewayWindowsService(). Exception: {0}", exception.Message),
                    System.Diagnostics.EventLogEntryType.Error);

                System.Diagnostics.EventLog.WriteEntry(
                    this.ServiceName,
                    String.Format("Error initializing HieGatewayWindowsService(). Exception Stack Trace: {0}", exception.StackTrace),
                    System.Diagnostics.EventLogEntryType.Error);

                if (exception.InnerException != null)
                {
                    System.Diagnostics.EventLog.WriteEntry(
                        this.ServiceName,
                        String.Format("Error initializing HieGatewayWindowsService(). Inner Exception: {0}", exception.InnerException.Message),
                        System.Diagnostics.EventLogEntryType.Error);

                    System.Diagnostics.EventLog.WriteEntry(
                        this.ServiceName,
                        String.Format("Error initializing HieGatewayWindowsService(). Inner Exception Stack Trace: {0}", exception.InnerException.StackTrace),
                        System.Diagnostics.EventLogEntryType.Error);
                }

                // Rethrown after logging so the failure still reaches Main, which then has no
                // service instance to pass to ServiceBase.Run.
                throw exception;
            }
        }

        public static void Main()
        {
            ServiceBase.Run(new HieGatewayWindowsService());
        }
        protected override void OnStart(string[] args)
        {
            // Closing first keeps a repeated start from leaving earlier hosts open alongside the
            // new ones.
            this.CloseAndClearExistingServiceHosts();

            // Each call passes an empty base address array, so no base addresses are given here. A
            // type whose host fails is logged and skipped, and the remaining types are still
            // attempted.
            this.CreateServiceHost(typeof(SelfHostedDiscoveryService).FullName, new Uri[0]);
            this.CreateServiceHost(typeof(GalraNoService).FullName, new Uri[0]);
            this.CreateServiceHost(typeof(XdsService).FullName, new Uri[0]);
            this.CreateServiceHost(typeof(ContentGenerationService).FullName, new Uri[0]);
            this.CreateServiceHost(typeof(AtnaAuditClientService).FullName, new Uri[0]);
            this.CreateServiceHost(typeof(XdrService).FullName, new Uri[0]);
            this.CreateServiceHost(typeof(PatientService).FullName, new Uri[0]);
        }

        private void CloseAndClearExistingServiceHosts()
        {
            foreach (ServiceHostBase currentServiceHost in this.serviceHosts)
            {
                currentServiceHost.Close();
            }

            this.serviceHosts.Clear();
        }

        /// <summary>
        /// Builds a host through the factory, attaches the inspector behavior to each endpoint,
        /// opens the host and records it. Any exception is logged with its message, its stack trace
        /// and one level of inner exception, then swallowed, so OnStart goes on with the next type.
        /// </summary>
        private void CreateServiceHost(string classFullName, Uri[] baseAddresses)
        {
            try
            {
                System.Diagnostics.EventLog.WriteEntry(
                    this.ServiceName,
                    String.Format("Creating ServiceHost for {0}", classFullName),
                    System.Diagnostics.EventLogEntryType.Information);

                ServiceHostBase currentServiceHost = this.serviceHostFactory.CreateServiceHost(classFullName, baseAddresses);
                foreach (ServiceEndpoint endpoint in currentServiceHost.Description.Endpoints)
                {
                    // Behaviors are added before Open because WCF builds its runtime from the
                    // description when the host opens, so later changes would not take effect.
                    endpoint.Behaviors.Add(new RunParameterInspectors());
                }

                System.Diagnostics.EventLog.WriteEntry(
                    this.ServiceName,
                    String.Format("Starting ServiceHost for {0}", classFullName),
                    System.Diagnostics.EventLogEntryType.Information);

                currentServiceHost.Open();
                // Added only after Open succeeds, so a host whose Open threw is never tracked and
                // is not closed later by this class.
                this.serviceHosts.Add(currentServiceHost);

                System.Diagnostics.EventLog.WriteEntry(
                    this.ServiceName,
                    String.Format("Successfully created and started ServiceHost for {0}", classFullName),
                    System.Diagnostics.EventLogEntryType.Information);
            }
            catch (Exception exception)
            {
                System.Diagnostics.EventLog.WriteEntry(
                    this.ServiceName,
                    String.Format("Failed to create or start ServiceHost. Exception Message: {0}", exception.Message),
                    System.Diagnostics.EventLogEntryType.Error);

                System.Diagnostics.EventLog.WriteEntry(
                    this.ServiceName,
                    String.Format("Failed to create or start ServiceHost. Exception Stack Trace: {0}", exception.StackTrace),
                    System.Diagnostics.EventLogEntryType.Error);

                if (exception.InnerException != null)
                {
                    System.Diagnostics.EventLog.WriteEntry(
                        this.ServiceName,
                        String.Format("Failed to create or start ServiceHost. Inner Exception Message: {0}", exception.InnerException.Message),
                        System.Diagnostics.EventLogEntryType.Error);

                    System.Diagnostics.EventLog.WriteEntry(
                        this.ServiceName,
                        String.Format("Failed to create or start ServiceHost. Inner Exception Stack Trace: {0}", exception.InnerException.StackTrace),
                        System.Diagnostics.EventLogEntryType.Error);
                }
            }
        }
        protected override void OnStop()
        {
            this.CloseAndClearExistingServiceHosts();
        }

        /// <summary>
        /// Registers the source in the Application log when it is missing, then points the base
        /// class EventLog component at that source and log. An exception here, such as missing
        /// rights to create a source, propagates to the constructor's catch.
        /// </summary>
        private void CreateEventLogSource()
        {
            if (!System.Diagnostics.EventLog.SourceExists(this.ServiceName))
            {
                System.Diagnostics.EventLog.CreateEventSource(this.ServiceName, EventLogLog);
            }

            EventLog.Source = this.ServiceName;
            EventLog.Log = EventLogLog;
        }
    }

    /// <summary>
    /// RunInstaller(true) lets installation tools such as installutil find this installer and run
    /// it.
    /// </summary>
    [RunInstaller(true)]
    public class ProjectInstaller : Installer
    {
        private System.ServiceProcess.ServiceProcessInstaller process;
        private System.ServiceProcess.ServiceInstaller service;

        public ProjectInstaller()
        {
            this.process = new System.ServiceProcess.ServiceProcessInstaller();
            // Running under LocalSystem means the installer asks for no account credentials at
            // install time.
            this.process.Account = System.ServiceProcess.ServiceAccount.LocalSystem;

            this.service = new System.ServiceProcess.ServiceInstaller();
            this.service.ServiceName = "HieGatewayService";

            this.Installers.Add(this.process);
            this.Installers.Add(this.service);
        }
    }
}
