/*
 * Runs queue-processor plugins whose settings are stored by name and reloaded into config objects.
 * When enabled, the SSO enrollment router checks its practices table and reads the first system
 * record. It then starts two worker threads: one hosts a WCF enrollment service at the app-tier
 * address, and the other runs a forwarding service between the app-tier and router addresses.
 * Stopping releases each service, joins its thread and drops both workers. Each guideline
 * processor pairs a config class with a processor that, on each cycle, hands one batch bounded by
 * MaxRecordsPerCycle to a manager and returns either an empty string or the error text.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Core;
using System.ComponentModel;
using GalraNo.GaldaRel.Attributes;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using System.ServiceModel;
using GalraNo.Research.Foothold.Contracts;
using GalraNo.Research.Foothold.Initiator;
using System.Security;
using GalraNo.GaldaRel.FootHold.Managers;
using GalraNo.GaldaRel.FootHold.Contracts;
using System.Threading;
using GalraNo.GaldaRel.Enums;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Plugins {
    /// <summary>
    /// Settings for the SSO enrollment router. SetValue accepts each of the four extra settings
    /// under two names, and Save writes them under the spaced names held in the constants below.
    /// </summary>
    [Serializable]
    [GlobalizedCategoryAttribute("Category", typeof(PatientPortalAPISSOEnrollmentForwarderConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameAPISSOEnrollmentForwarder", typeof(PatientPortalAPISSOEnrollmentForwarderConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [GlobalizedDescription("DescriptionAPISSOEnrollmentForwarder", typeof(PatientPortalAPISSOEnrollmentForwarderConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class PatientPortalAPISSOEnrollmentForwarderConfig : QueueProcessorConfigClient {

        /// <summary>
        /// Keys that Save writes. SetValue compares against them after trimming and upper-casing
        /// the incoming name, so stored rows map back to the same properties when reloaded.
        /// </summary>
        private const string ConfigListeningAddress = "ROUTER ADDRESS";
        private const string ConfigAppTierAddress = "APP TIER ADDRESS";
        private const string ConfigFrequency = "FREQUENCY";
        private const string ConfigMaxAttempts = "MAX ATTEMPTS";
        private const string ConfigMaxResults = "MAX RESULTS";
        /// <summary>
        /// Handed to the forwarding service as its router channel; SetValue stores it trimmed.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("Message Processing")]
        [System.ComponentModel.Description("Patient Portal SSO Enrollment Router Service Address")]
        public string RouterAddress { get; set; }

        /// <summary>
        /// Used as the URI the enrollment ServiceHost listens on and also passed to the forwarding
        /// service, so both worker threads depend on it being a valid absolute URI.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("Message Processing")]
        [System.ComponentModel.Description("Patient Portal Application Tier Address")]
        public string AppTierAddress { get; set; }

        /// <summary>
        /// Passed unchanged to ForwardingService; SetDefaultValues sets it to 2000.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("Message Processing")]
        [System.ComponentModel.Description("Polling Frequency")]
        public int PollingFrequency { get; set; }
        /// <summary>
        /// Passed unchanged to ForwardingService; SetDefaultValues sets it to 20.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("Message Processing")]
        [System.ComponentModel.Description("Number of Connection Retry Attempts, 0 for infinite")]
        public int RetryAttempts { get; set; }

        public PatientPortalAPISSOEnrollmentForwarderConfig() {

        }
        /// <summary>
        /// Binds the settings to a data source and instance id under the same localized name the
        /// router class uses.
        /// </summary>
        public PatientPortalAPISSOEnrollmentForwarderConfig(
                OdbcDataSource dsn,
                 string instanceId)
            : base(
                dsn, 
                GalraNo.GaldaRel.Properties.Resources.NameAPISSOEnrollmentForwarder,
                instanceId
                ) {
                
        }

        /// <summary>
        /// The base defaults run first, so the interval, period and addresses set here replace
        /// anything the base assigned.
        /// </summary>
        protected override void SetDefaultValues() {
           
            base.SetDefaultValues();
            Interval = GalraNo.GaldaRel.Contracts.PollingInterval.Minute;
            PollingPeriod = 1;
            RouterAddress = "net.tcp://localhost:11003";
            AppTierAddress = "net.tcp://apptier.example:11005";
            PollingFrequency = 2000;
            RetryAttempts = 20;
        }

        /// <summary>
        /// Applies one stored setting by name. The name is trimmed and upper-cased, so " router
        /// address " and "RouterAddress" both reach RouterAddress. Names that match no case go to
        /// the base class, and its result is returned.
        /// </summary>
        protected override bool SetValue(string FldName, string val) {
            bool retVal = true;

            try {
                switch (FldName.Trim().ToUpper()) {
                    case ConfigListeningAddress:
                    case "ROUTERADDRESS":
                        RouterAddress = val.Trim();
                        break;

                    case ConfigAppTierAddress:
                    case "APPTIERADDRESS":
                        AppTierAddress = val.Trim();
                        break;

                    // Convert.ToInt32 throws on text such as "abc" or on a value beyond the int
                    // range. The catch logs it, the property keeps its previous value, and retVal
                    // is still returned as true.
                    case ConfigMaxAttempts:
                    case "RETRYATTEMPTS":
                        RetryAttempts = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigFrequency:
                    case "POLLINGFREQUENCY":
                        PollingFrequency = Convert.ToInt32(val.Trim());
                        break;

                    default:
                        retVal = base.SetValue(FldName, val);
                        break;

                }
            } catch (Exception ex) {
                // ShowGUI is cleared before each HandleException call in this file. The full
                // nested message is also written to the console here.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, base.LogTargetName);
                Console.WriteLine (UtilityFunctions.RecursiveExceptionMessage (ex));
            }
            return (retVal);
        }
        /// <summary>
        /// Saves the base settings first, then the four settings inside one TransactionalBlock.
        /// Each SaveSetting runs only if every earlier step returned true. The first false skips
        /// the rest and calls Abort instead of Complete. base.Save is called before the block is
        /// created, so its writes are not part of that block.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb) {
            bool retVal = true;
            try {
                retVal = base.Save(ref cdb);

                using (TransactionalBlock tx =
                    new TransactionalBlock(cdb)) {
                    if (retVal) {
                        // If either address is null, ToString throws; the catch logs the error and
                        // Save returns false.
                        retVal = SaveSetting(ref cdb, ConfigListeningAddress, RouterAddress.ToString());
                    }
                    if (retVal) {
                        retVal = SaveSetting(ref cdb, ConfigAppTierAddress, AppTierAddress.ToString());
                    }

                    if (retVal) {
                        retVal = SaveSetting(ref cdb, ConfigFrequency, PollingFrequency.ToString());
                    }

                    if (retVal) {
                        retVal = SaveSetting(ref cdb, ConfigMaxAttempts, RetryAttempts.ToString());
                    }
                    if (retVal) {
                        tx.Complete();
                    } else {
                        tx.Abort();
                    }
                }
            } catch (Exception ex) {
                // Any exception from base.Save or from the block makes Save return false after it
                // is logged.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);

                retVal = false;
            }
            return (retVal);
        }

    }
    /// <summary>
    /// Queue processor whose Start and Stop bring the two WCF worker threads up and down. Its
    /// PollNow overloads only raise an event.
    /// </summary>
    [GlobalizedDescription("DescriptionAPISSOEnrollmentForwarder", typeof(PatientPortalAPISSOEnrollmentForwarderConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameAPISSOEnrollmentForwarder", typeof(PatientPortalAPISSOEnrollmentForwarderConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(PatientPortalAPISSOEnrollmentForwarderConfig), QueueProcessorScope.Global)]
    [QueueProcessorMinDBVersion]
    [GlobalizedCategoryAttribute("Category", typeof(PatientPortalAPISSOEnrollmentForwarderConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class PatientPortalAPISSOEnrollmentRouter : GalraNo.GaldaRel.Messages.QueueProcessorBase<PatientPortalAPISSOEnrollmentForwarderConfig> {
        /// <summary>
        /// First system read in StartService. Its Id, followed by "_ENROLL", becomes the forwarding
        /// service id.
        /// </summary>
        GalraNo.GaldaRel.Practice.GaldaRelSystem m_System;
        /// <summary>
        /// Both workers stay null until StartService creates them, and StopService resets them to
        /// null. Each start after a stop therefore builds new objects, which is needed because a
        /// Thread that has run cannot be started again.
        /// </summary>
        ThreadClassForwardingService m_WCFForwarder = null;
        ThreadEnrollmentManager m_WCFEnrollment = null;
        /// <summary>
        /// Builds its own config from the data source and instance id.
        /// </summary>
        public PatientPortalAPISSOEnrollmentRouter (OdbcDataSource dsn, string instanceId)
            : base (dsn, new PatientPortalAPISSOEnrollmentForwarderConfig (dsn, instanceId),

            GalraNo.GaldaRel.Properties.Resources.NameAPISSOEnrollmentForwarder) {
             
        }

        public PatientPortalAPISSOEnrollmentRouter(OdbcDataSource dsn, PatientPortalAPISSOEnrollmentForwarderConfig config)
            : base(dsn, config,
            GalraNo.GaldaRel.Properties.Resources.NameAPISSOEnrollmentForwarder) {

        }


        public PatientPortalAPISSOEnrollmentRouter(
        OdbcDataSource dsn,
        PatientPortalAPISSOEnrollmentForwarderConfig config, 
        MessageHandlerDictionary handlers)
            : base(dsn, config,
            GalraNo.GaldaRel.Properties.Resources.NameAPISSOEnrollmentForwarder) {

        }

        /// <summary>
        /// Does nothing while the config is disabled. Two events, of type Start and then
        /// Configuration, come before StartService. StartService catches and logs its own failures,
        /// so Start does not pass them to its caller.
        /// </summary>
        public override void Start() {
            if (!Config.Enabled) return;

            FireEvent("Starting Queue Processor " + this.Name, enumQueueProcessorMessageType.Start);

            FireEvent("Starting Queue Processor " + this.Name, enumQueueProcessorMessageType.Configuration);

            StartService();
        }

        /// <summary>
        /// Also checks Enabled, so the workers are stopped only while the config reports enabled.
        /// </summary>
        public override void Stop() {
            if (!Config.Enabled) return;

            FireEvent("Stopping Queue Processor " + this.Name, enumQueueProcessorMessageType.Start);

            StopService();
        }

        /// <summary>
        /// Pause and Resume map to a full Stop and Start. Resuming therefore repeats the table
        /// check, rereads the system and builds new worker threads.
        /// </summary>
        public override void Pause() {
            Stop();
            
        }

        public override void Resume() {
            Start();
        }

        /// <summary>
        /// Only raises an event and returns an empty string; this processor's work runs in its
        /// worker threads.
        /// </summary>
        public override string PollNow() {
            FireEvent("Polling now : " + this.Name, enumQueueProcessorMessageType.Configuration);

           
            return String.Empty;
        }

        /// <summary>
        /// The flag is not read; this behaves like the parameterless overload.
        /// </summary>
        public override string PollNow(bool ignoreNextRunTime) {
            FireEvent("Polling now : " + this.Name, enumQueueProcessorMessageType.Configuration);

           

            return String.Empty;
        }

        /// <summary>
        /// Order matters: the practices table is checked first, then the system is read, because
        /// the forwarder id is built from m_System. The enrollment host starts before the
        /// forwarder. Any exception is logged and skips the remaining steps; for example, a failure
        /// reading the system means neither worker is created or started.
        /// </summary>
        private void StartService() {
            try {
                using (ClientDatabaseConnection cdb =
                    GetDBConnection()) {
                    Logger.Trace
                        (this.LogTargetName,
                         "Check if SSO Enabled Practice table is present or not. If not create the table");
                    string outerror = string.Empty;
                    // Config fills all three constructor parameters. Table creation errors come
                    // back through outerror; a non-empty value raises an Error event and startup
                    // continues.
                    SSOEnabledPracticesData ssoPracticesData = new SSOEnabledPracticesData(Config, Config, Config);
                    ssoPracticesData.InitializeTableInDB(ref outerror);
                    if (!string.IsNullOrEmpty(outerror)) {
                        FireEvent("Errors occured while initializing SSO Enabled Practice table creation " + outerror, enumQueueProcessorMessageType.Error);
                    }
                    Logger.Trace(this.LogTargetName, "SSO Enabled Practice table check complete");
                    Logger.Info(this.LogTargetName, "Getting System");
                    GaldaRelSystemCollection sysCol = new GaldaRelSystemCollection(cdb);
                    // Only the first system in the collection is used.
                    m_System = sysCol[0];
                    Logger.Info(this.LogTargetName, "System ID: " + m_System.Id);

                }
                // The worker is created only when the field is null, which is true on the first
                // start and after every StopService.
                if (m_WCFEnrollment == null) {
                    m_WCFEnrollment = new ThreadEnrollmentManager(this.Config.LogTargetName,
                                                                  this.Config
                    );
                }
                m_WCFEnrollment.Start();
                if (m_WCFForwarder == null) {
                    // The id is built from the system Id; for example, Id 7 gives "7_ENROLL",
                    // which the constructor then upper-cases.
                    m_WCFForwarder = new ThreadClassForwardingService(this.Config.LogTargetName,
                                                                        this.Config,
                                                                      m_System.Id + "_ENROLL"
                                                                                );
                }
                m_WCFForwarder.Start();
            } catch (Exception ex) {
                // Unlike the handlers in the config classes, this one leaves ShowGUI as it is.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, this.Config.LogTargetName);
            }
        }

        /// <summary>
        /// Stops the forwarder before the enrollment host, the reverse of the start order. Each
        /// Stop joins its thread, so this method blocks until both thread methods have returned.
        /// The fields are then nulled so the next StartService creates new workers.
        /// </summary>
        private void StopService() {

            if (m_WCFForwarder != null) {
                m_WCFForwarder.Stop();
            }
            m_WCFForwarder = null;
            if (m_WCFEnrollment != null) {
                m_WCFEnrollment.Stop();
            }
            m_WCFEnrollment = null;
        }


    }
    /// <summary>
    /// Wraps one Thread whose body is the virtual ThreadMethod. The thread is created in the
    /// constructor and runs the derived override once Start is called. Start can succeed only once
    /// per instance.
    /// </summary>
    abstract class WCFThreadBase {

        private Thread m_Thread;


        public WCFThreadBase() {
            // The delegate binds to the virtual method, so the derived override runs even though
            // the delegate is made in the base constructor.
            m_Thread = new Thread(new ThreadStart(ThreadMethod));

        }


        public void Start() {
            m_Thread.Start();
        }

        /// <summary>
        /// Join blocks the caller until ThreadMethod returns. It throws ThreadStateException if the
        /// thread was never started. Derived overrides release their services before calling this.
        /// </summary>
        public virtual void Stop() {
            m_Thread.Join();
        }

        public virtual void ThreadMethod() {
        }

        public void SetName(String Name) {
            m_Thread.Name = Name;
        }

        public bool IsAlive() {
            return m_Thread.IsAlive;
        }

        public void Yield() {
        }

        /// <summary>
        /// Interrupt raises ThreadInterruptedException in the thread when it is blocked in a wait,
        /// sleep or join, or the next time it blocks.
        /// </summary>
        public void Interrupt() {
            m_Thread.Interrupt();
        }

        /// <summary>
        /// Monitor.PulseAll needs the caller to hold the lock on this instance; otherwise it throws
        /// SynchronizationLockException.
        /// </summary>
        public void NotifyAll() {
            System.Threading.Monitor.PulseAll(this);
        }

        public static void Sleep(int t) {
            Thread.Sleep(t);
        }
    }
    /// <summary>
    /// Runs a ForwardingService from its own thread. ThreadMethod creates it, hooks status logging
    /// and starts it. Stop unhooks the handler, disposes the service and then joins the thread.
    /// </summary>
    class ThreadClassForwardingService : WCFThreadBase
    {

        private ForwardingService _ForwardingService;
        private string m_LogTargetName;
        private string m_SystemId;
        private PatientPortalAPISSOEnrollmentForwarderConfig m_Config;
        public ThreadClassForwardingService(string logTargetName,
            PatientPortalAPISSOEnrollmentForwarderConfig config, string systemId)
        {
            m_LogTargetName = logTargetName;
            m_Config = config;
            // Upper-cased once here, so ForwardingService always receives the id in upper case.
            m_SystemId = systemId.ToUpper();
        }

        /// <summary>
        /// The handler is removed before Dispose, so status messages raised while disposing are no
        /// longer logged. A new delegate for the same method and target removes the one added in
        /// ThreadMethod.
        /// </summary>
        public override void Stop()
        {
            if (_ForwardingService != null)
            {
                _ForwardingService.StatusMessage -= new StatusMessageHandler(_ForwardingService_StatusMessage);
                _ForwardingService.Dispose();
                _ForwardingService = null;
            }
            base.Stop();
        }

        /// <summary>
        /// Creates the service only when none exists and logs both channel addresses. StatusMessage
        /// is hooked before Start, so messages raised during startup reach the log.
        /// </summary>
        public override void ThreadMethod()
        {
            if (_ForwardingService == null)
            {
                Logger.Info(m_LogTargetName, "Starting Forwarding Channel ");
                Logger.Info(m_LogTargetName, " App Tier Channel : " + m_Config.AppTierAddress);
                Logger.Info(m_LogTargetName, " Router  Channel : " + m_Config.RouterAddress);
                _ForwardingService = new ForwardingService(m_SystemId,
                                                             m_Config.AppTierAddress,
                                                             m_Config.RouterAddress,
                                                             m_Config.PollingFrequency,
                                                              m_Config.RetryAttempts,
                                                             m_LogTargetName);


                _ForwardingService.StatusMessage += new StatusMessageHandler(_ForwardingService_StatusMessage);
                _ForwardingService.Start();
            }
        }

        /// <summary>
        /// Prefixes each status line so forwarder entries can be told apart from enrollment host
        /// entries, which go to the same log target.
        /// </summary>
        void _ForwardingService_StatusMessage(string msg)
        {
            Logger.Info(m_LogTargetName, "Forwarder - " + msg);
        }

    }
     /// <summary>
     /// Hosts EnrollmentManagerService over net.tcp at AppTierAddress. ThreadMethod opens the host
     /// and returns, and the host keeps serving after the thread has finished. A fault aborts the
     /// host and reopens it.
     /// </summary>
     class ThreadEnrollmentManager : WCFThreadBase
    {

        private ServiceHost _EnrollmentManagerService;

        private string m_LogTargetName;

        private PatientPortalAPISSOEnrollmentForwarderConfig m_Config;

        public ThreadEnrollmentManager(string logTargetName, PatientPortalAPISSOEnrollmentForwarderConfig config)
        {
            m_LogTargetName = logTargetName;
            m_Config = config;
        }

        /// <summary>
        /// Closes any host left from an earlier call, so the field is always null by the second
        /// check. A new host is therefore built on every call, including calls from the Faulted
        /// handler.
        /// </summary>
        public override void ThreadMethod()
        {
            if (_EnrollmentManagerService != null)
            {
                _EnrollmentManagerService.Close();
                _EnrollmentManagerService = null;
            }
            if (_EnrollmentManagerService == null)
            {
                Logger.Info(m_LogTargetName, "Starting Enrollment Manager Service : " + m_Config.AppTierAddress);

                try {
                    // new Uri throws UriFormatException for a relative or malformed address. The
                    // catch logs it, and the field stays null because it was cleared above.
                    Uri _serviceURI = new Uri(m_Config.AppTierAddress);

                    _EnrollmentManagerService = new ServiceHost(typeof(EnrollmentManagerService), _serviceURI);
                    NetTcpBinding binding = new NetTcpBinding(System.ServiceModel.SecurityMode.None);
                    EndpointAddress endpoint = new EndpointAddress(m_Config.AppTierAddress);

                    _EnrollmentManagerService.AddServiceEndpoint(typeof(IEnrollmentManager), new NetTcpBinding(System.ServiceModel.SecurityMode.None), _serviceURI);
                    _EnrollmentManagerService.Opening += new EventHandler(_Service_Opening);
                    _EnrollmentManagerService.Opened += new EventHandler(_Service_Opened);
                    _EnrollmentManagerService.Closed += new EventHandler(_Service_Closed);
                    _EnrollmentManagerService.Closing += new EventHandler(_Service_Closing);
                    _EnrollmentManagerService.UnknownMessageReceived += new EventHandler<UnknownMessageReceivedEventArgs>(_Service_UnknownMessageReceived);
                    // Behaviors have to be added to the host description before Open for WCF to
                    // apply them. Config fills all three parameters of EnrollmentServiceBehavior.
                    _EnrollmentManagerService.Description.Behaviors.Add(new EnrollmentServiceBehavior(m_Config, m_Config, m_Config));
                    _EnrollmentManagerService.Open();
                    // Faulted is hooked only after Open succeeds. A failure during Open goes to
                    // the catch, not to the reopen path.
                    _EnrollmentManagerService.Faulted += new EventHandler(_EnrollmentManagerService_Faulted);
                } catch (Exception ex) {
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogTargetName);
                    // Abort tears the host down at once; a graceful Close throws on a faulted
                    // host.
                    if (_EnrollmentManagerService != null) {
                        _EnrollmentManagerService.Abort();
                        _EnrollmentManagerService = null;
                    }
                }
            }

        }

        /// <summary>
        /// Closes the host before joining the thread. The thread has normally finished already,
        /// because ThreadMethod returns once the host is open.
        /// </summary>
        public override void Stop() {
            if (_EnrollmentManagerService != null) {
                _EnrollmentManagerService.Close();
                _EnrollmentManagerService = null;
            }
            base.Stop();
        }


        void PatientPortalAPISSOEnrollmentRouter_StatusMessage(String msg) {
            Logger.Info(m_LogTargetName, msg);
        }

        void _Service_Closing(object sender, EventArgs e) {
            Logger.Info(m_LogTargetName, "Closing Channel");
        }

        void _Service_Closed(object sender, EventArgs e) {
            Logger.Info(m_LogTargetName, "Channel Closed");
        }

        void _Service_Opening(object sender, EventArgs e) {
            Logger.Info(m_LogTargetName, "Openning Channel");
        }

        void _Service_Opened(object sender, EventArgs e) {
            Logger.Info(m_LogTargetName, "Channel Openned");
        }

        void _Service_UnknownMessageReceived(object sender, UnknownMessageReceivedEventArgs e) {
            Logger.Info(m_LogTargetName, e.Message.ToString());
        }

        /// <summary>
        /// Takes the host out of the field before aborting it, so ThreadMethod does not try to
        /// Close a faulted host. It then calls ThreadMethod to build and open a new one. This runs
        /// on the thread that raised Faulted, not the worker thread. If reopening fails, the catch
        /// in ThreadMethod logs the error and leaves the field null.
        /// </summary>
        void _EnrollmentManagerService_Faulted(object sender, EventArgs e) {
            Logger.Error(m_LogTargetName, "Faulted");
            ServiceHost faultedHost = _EnrollmentManagerService;
            _EnrollmentManagerService = null;
            if (faultedHost != null) {
                faultedHost.Abort();
            }
            ThreadMethod();
        }
    }

    /// <summary>
    /// Settings for the guideline appointments processor: two filter flags read from stored
    /// settings, with a default poll every 10 seconds.
    /// </summary>
    [Serializable]
    [GlobalizedCategoryAttribute("CategoryCSDC", typeof(GaldaRelAppointmentsForClinicalGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [GlobalizedName("NameGaldaRelAppointmentsForClinicalGuidelines", typeof(GaldaRelAppointmentsForClinicalGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelAppointmentsForClinicalGuidelines", typeof(GaldaRelAppointmentsForClinicalGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelAppointmentsForClinicalGuidelinesConfig : GalraNo.GaldaRel.Messages.QueueProcessorConfigClient {
        /// <summary>
        /// Keys that Save writes; SetValue also accepts the unspaced property names.
        /// </summary>
        private const string PracticeFilterFlagName = "PRACTICE FILTER FLAG";
        private const string ProviderFilterFlagName = "PROVIDER FILTER FLAG";
        private bool m_PracticeFilterFlag;
        private bool m_ProviderFilterFlag;

        public GaldaRelAppointmentsForClinicalGuidelinesConfig() {

        }
        public GaldaRelAppointmentsForClinicalGuidelinesConfig(
        OdbcDataSource dsn,
        string instanceName)
            : base(
            dsn,
            GalraNo.GaldaRel.Properties.Resources.NameGaldaRelAppointmentsForClinicalGuidelines,
            instanceName) {
        }

        /// <summary>
        /// Each flag is trimmed and passed to UtilityFunctions.ConvertToBool. Any exception is
        /// logged, the flag keeps its previous value, and true is still returned. Other names go to
        /// the base class, whose result is returned.
        /// </summary>
        protected override bool SetValue(string FldName, string val) {
            bool retVal = true;

            try {
                switch (FldName.Trim().ToUpper()) {
                    case PracticeFilterFlagName:
                    case "PRACTICEFILTERFLAG":
                        m_PracticeFilterFlag = UtilityFunctions.ConvertToBool(val.Trim());
                        break;
                    case ProviderFilterFlagName:
                    case "PROVIDERFILTERFLAG":
                        m_ProviderFilterFlag = UtilityFunctions.ConvertToBool(val.Trim());
                        break;
                    default:
                        retVal = base.SetValue(FldName, val);
                        break;
                }
            } catch (Exception ex) {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, base.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return (retVal);
        }
        /// <summary>
        /// Second with a period of 10 replaces the base defaults, because it is set after
        /// base.SetDefaultValues runs.
        /// </summary>
        protected override void SetDefaultValues() {
            base.SetDefaultValues();
            this.Interval = GalraNo.GaldaRel.Contracts.PollingInterval.Second;
            this.PollingPeriod = 10;
        }
        /// <summary>
        /// Follows the same pattern as the router config's Save: base settings are written outside
        /// the block, then both flags inside it, and the block completes only if both writes return
        /// true. bool.ToString writes "True" or "False".
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb) {
            bool retVal = true;
            try {
                retVal = base.Save(ref cdb);

                using (TransactionalBlock tx = new TransactionalBlock(cdb)) {
                    if (retVal) {
                        retVal = SaveSetting(ref cdb, PracticeFilterFlagName, PracticeFilterFlag.ToString());
                    }
                    if (retVal) {
                        retVal = SaveSetting(ref cdb, ProviderFilterFlagName, ProviderFilterFlag.ToString());
                    }
                    if (retVal) {
                        tx.Complete();
                    } else {
                        tx.Abort();
                    }
                }
            } catch (Exception ex) {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);

                retVal = false;
            }
            return (retVal);
        }

        /// <summary>
        /// HandleMessageProcessing of the appointments processor passes this flag to
        /// ProcessPendingAppointments.
        /// </summary>
        [System.ComponentModel.Category("Custom Properties")]
        [System.ComponentModel.Description("This setting indicates that appointments targeting for CDSC should be filtered by the list of practices. ngweb_cdsc_practices table should exist in the database and be populated with participating practices.")]
        [System.ComponentModel.Browsable(true)]
        public bool PracticeFilterFlag {
            get { return m_PracticeFilterFlag; }
            set { m_PracticeFilterFlag = value; }
        }

        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Category("Custom Properties")]
        [System.ComponentModel.Description("This setting indicates that appointments targeting for CDSC should be filtered by the list of providers. ngweb_cdsc_practices table should exist in the database and be populated with participating providers.")]
        public bool ProviderFilterFlag {
            get { return m_ProviderFilterFlag; }
            set { m_ProviderFilterFlag = value; }
        }
    }

    /// <summary>
    /// On each cycle, hands pending appointments to the guideline appointment manager, bounded by
    /// MaxRecordsPerCycle and filtered by the two flags.
    /// </summary>
    [QueueProcessorMinDBVersion]
    [GlobalizedCategoryAttribute("CategoryCSDC", typeof(GaldaRelAppointmentsForClinicalGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameGaldaRelAppointmentsForClinicalGuidelines", typeof(GaldaRelAppointmentsForClinicalGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelAppointmentsForClinicalGuidelines", typeof(GaldaRelAppointmentsForClinicalGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(GaldaRelAppointmentsForClinicalGuidelinesConfig))]
    public class GaldaRelAppointmentsForClinicalGuidelines : GalraNo.GaldaRel.Messages.QueueProcessorBase<GaldaRelAppointmentsForClinicalGuidelinesConfig> {
        IGuidelineAppointmentManager m_manager;
        public GaldaRelAppointmentsForClinicalGuidelines(
        OdbcDataSource dsn,
        string instanceName) : base(dsn, new GaldaRelAppointmentsForClinicalGuidelinesConfig(dsn, instanceName)) {
            // The manager is built once in the constructor and reused on every cycle; Config fills
            // all three of its parameters.
            m_manager = new GuidelineAppointmentManager(Config, Config, Config);
        }

        /// <summary>
        /// Returns an empty string on success or the full nested exception message on failure. The
        /// finally block raises the completion event in both cases.
        /// </summary>
        protected override string HandleMessageProcessing() {
            string retVal = String.Empty;
            try {
                // Reading Config once into a local means the limit and both flags come from the
                // same instance; the limit is cast to int for the manager.
                GaldaRelAppointmentsForClinicalGuidelinesConfig config = Config;
                m_manager.ProcessPendingAppointments((int) config.MaxRecordsPerCycle, config.PracticeFilterFlag, config.ProviderFilterFlag);
            } catch (Exception ex) {
                retVal = UtilityFunctions.RecursiveExceptionMessage(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
            } finally {
                FireEvent("Finishing appts table scan", enumQueueProcessorMessageType.Start);
            }
            return retVal;
        }
    }

    /// <summary>
    /// Adds no settings of its own and only changes the default poll to every 10 seconds.
    /// </summary>
    [QueueProcessorMinDBVersion]
    [Serializable]
    [GlobalizedCategoryAttribute("CategoryCSDC", typeof(GaldaRelGenerateCCDForGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameGaldaRelGenerateCCDForGuidelines", typeof(GaldaRelGenerateCCDForGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelGenerateCCDForGuidelines", typeof(GaldaRelGenerateCCDForGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelGenerateCCDForGuidelinesConfig : GalraNo.GaldaRel.Messages.QueueProcessorConfigClient {

        public GaldaRelGenerateCCDForGuidelinesConfig() {

        }
        public GaldaRelGenerateCCDForGuidelinesConfig(
        OdbcDataSource dsn,
        string instanceName)
            : base(
            dsn,
            GalraNo.GaldaRel.Properties.Resources.NameGaldaRelGenerateCCDForGuidelines,
            instanceName) {

        }
        protected override void SetDefaultValues() {
            base.SetDefaultValues();
            this.Interval = PollingInterval.Second;
            this.PollingPeriod = 10;
        }
    }
    [GlobalizedCategoryAttribute("CategoryCSDC", typeof(GaldaRelGenerateCCDForGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameGaldaRelGenerateCCDForGuidelines", typeof(GaldaRelGenerateCCDForGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelGenerateCCDForGuidelines", typeof(GaldaRelGenerateCCDForGuidelinesConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(GaldaRelGenerateCCDForGuidelinesConfig))]
    [QueueProcessorMinDBVersion]
    public class GaldaRelGenerateCCDForGuidelines : GalraNo.GaldaRel.Messages.QueueProcessorBase<GaldaRelGenerateCCDForGuidelinesConfig> {
        ICDSCGuidelineManager m_manager;
        public GaldaRelGenerateCCDForGuidelines(
        OdbcDataSource dsn,
        string instanceName) : base(dsn, new GaldaRelGenerateCCDForGuidelinesConfig(dsn, instanceName)) {
            // Built once and reused on every cycle; Config fills all three parameters.
            m_manager = new GuidelineManager(Config, Config, Config);
        }

        protected override string HandleMessageProcessing() {
            string retVal = String.Empty;
            try {
                m_manager.ProcessPendingGuidelineRequests((int) Config.MaxRecordsPerCycle);
            } catch (Exception ex) {
                retVal = UtilityFunctions.RecursiveExceptionMessage(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
            } finally {
                // Raised in finally, so the event fires whether the batch succeeded or threw.
                FireEvent(
                    "Finishing Guideline Requests State Export", 
                    enumQueueProcessorMessageType.Start);
            }
            return retVal;
        }
    }
}
