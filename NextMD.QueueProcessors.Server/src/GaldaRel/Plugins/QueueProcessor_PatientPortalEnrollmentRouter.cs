/*
 * Hosts a WCF routing service on a configurable net.tcp address, as a queue processor whose work
 * comes from incoming connections rather than from polling.
 * PatientPortalServerEnrollmentRouterConfig carries the address, the TCP transport limits and the
 * service throttles; it supplies defaults, loads values by name in SetValue and saves them
 * together in Save. Start builds and opens the host through InitializeService and Stop closes it,
 * both only while the config is enabled, and Pause and Resume reuse those two. Every setting is
 * read when the host is built, and a faulted host is aborted and rebuilt from the current config.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.Linq;

namespace GalraNo.GaldaRel.plugins
{
    using GalraNo.GaldaRel.Attributes;
    using GalraNo.GaldaRel.Contracts;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Messages;
    using GalraNo.GaldaRel.Properties;
    using GalraNo.Core.Logging;
    using GalraNo.Core;
    using GalraNo.Core.Exceptions;
    using System.Xml.Schema;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.GaldaRel.Managers;
    using GalraNo.GaldaRel.CommServiceObjs;

    using GalraNo.Research.Foothold.Contracts;
    using GalraNo.Research.Foothold.Router;

    [QueueProcessorMinDBVersionAttribute]
    [GlobalizedDescriptionAttribute("DescriptionPatientPortalEnrollmentRouter", typeof(PatientPortalServerEnrollmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(PatientPortalServerEnrollmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NamePatientPortalEnrollmentRouter", typeof(PatientPortalServerEnrollmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [Serializable]
    public class PatientPortalServerEnrollmentRouterConfig : QueueProcessorConfigServer
    {
        /// <summary>
        /// Stored setting names. SetValue compares them with the trimmed, upper-cased incoming
        /// name, so they must stay upper case, and Save writes under the same names so that a save
        /// followed by a load round-trips. The stored name for pending connections is MAX PENDING
        /// CONNECTION, without a final S.
        /// </summary>
        private const string ConfigListeningAddress = "LISTENING ADDRESS";
        private const string ConfigListenBackLog = "LISTEN BACK LOG";
        private const string ConfigMaxPendingAccepts = "MAX PENDING ACCEPTS";
        private const string ConfigMaxPendingConnections = "MAX PENDING CONNECTION";
        private const string ConfigThrottleMaxConcurrentCalls = "MAX CONCURRENT CALLS";
        private const string ConfigThrottleMaxConcurrentInstances = "MAX CONCURRENT INSTANCES";
        private const string ConfigThrottleMaxConcurrentSessions = "MAX CONCURRENT SESSIONS";

        [Browsable(true)]
        [Description("Address to listen on for Enrollment routing requests")]
        [Category("Message Processing")]
        public string ListeningAddress { get; set; }

        /// <summary>
        /// Applied to the TCP transport element's ListenBacklog when the host is built, so a change
        /// takes effect only after the host is rebuilt.
        /// </summary>
        [Browsable(true)]
        [Description("TCP Listen Back Log")]
        [Category("Message Processing")]
        public int TCPListenBackLog { get; set; }

        [Browsable(true)]
        [Category("Message Processing")]
        [Description("TCP Max Pending Accepts")]
        public int TCPMaxPendingAccepts { get; set; }

        [Description("TCP Max Pending Connection")]
        [Browsable(true)]
        [Category("Message Processing")]
        public int TCPMaxPendingConnections { get; set; }

        /// <summary>
        /// The three throttle values go to the host's ServiceThrottlingBehavior in
        /// InitializeService and, like the TCP limits, are read only at that point.
        /// </summary>
        [Category("Message Processing")]
        [Description("Throttle Max Concurrent Calls")]
        [Browsable(true)]
        public int ThrottleMaxConcurrentCalls { get; set; }

        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Throttle Max Concurrent Instances")]
        public int ThrottleMaxConcurrentInstances { get; set; }

        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Throttle Max Concurrent Sessions")]
        public int ThrottleMaxConcurrentSessions { get; set; }

        /// <summary>
        /// Must have an empty constructor for serialization.
        /// </summary>
        public PatientPortalServerEnrollmentRouterConfig()
        {
        }

        public PatientPortalServerEnrollmentRouterConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Resources.NamePatientPortalEnrollmentRouter, instanceId)
        {
        }

        /// <summary>
        /// When creating a new queue processor, these values will be defaulted.
        /// </summary>
        protected override void SetDefaultValues()
        {
            // Base defaults are applied first so that the values below take precedence over any
            // the base sets.
            base.SetDefaultValues();

            Interval = PollingInterval.Seconds;
            PollingPeriod = 1;

            // InitializeService parses this address with new Uri and listens on it, so it must be
            // an absolute net.tcp URI. The default uses port 11003 on localhost.
            ListeningAddress = "net.tcp://localhost:11003";
            TCPListenBackLog = 64;
            TCPMaxPendingAccepts = 64;
            TCPMaxPendingConnections = 1000;

            ThrottleMaxConcurrentCalls = 10000;
            ThrottleMaxConcurrentInstances = 1000;
            ThrottleMaxConcurrentSessions = 10000;

        }

        /// <summary>
        /// Matches the trimmed, upper-cased name, so " listen back log" hits ConfigListenBackLog.
        /// Numbers go through Convert.ToInt32, so "64 " becomes 64 after trimming. "abc" throws
        /// FormatException, which is logged and printed, leaves the property unchanged and still
        /// returns true. Unknown names fall through to the base.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool rv = true;

            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case ConfigListeningAddress:
                        ListeningAddress = val.Trim();
                        break;

                    case ConfigListenBackLog:
                        TCPListenBackLog = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigMaxPendingAccepts:
                        TCPMaxPendingAccepts = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigMaxPendingConnections:
                        TCPMaxPendingConnections = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigThrottleMaxConcurrentCalls:
                        ThrottleMaxConcurrentCalls = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigThrottleMaxConcurrentInstances:
                        ThrottleMaxConcurrentInstances = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigThrottleMaxConcurrentSessions:
                        ThrottleMaxConcurrentSessions = Convert.ToInt32(val.Trim());
                        break;

                    default:
                        rv = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, this.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }

            return rv;

        }

        /// <summary>
        /// Saves the base settings first, then writes the seven router settings in order inside a
        /// transaction, each only if everything before it succeeded. The block completes only when
        /// all of them were written; otherwise it aborts. Integers are stored with ToString so that
        /// SetValue can parse them back. A null ListeningAddress throws, and the method returns
        /// false.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool rv = true;

            try
            {
                rv = base.Save(ref cdb);

                using (TransactionalBlock transBlock = new TransactionalBlock(cdb))
                {
                    if (rv)
                        rv = SaveSetting(ref cdb, ConfigListeningAddress, ListeningAddress.ToString());

                    if (rv)
                        rv = SaveSetting(ref cdb, ConfigListenBackLog, TCPListenBackLog.ToString());

                    if (rv)
                        rv = SaveSetting(ref cdb, ConfigMaxPendingAccepts, TCPMaxPendingAccepts.ToString());

                    if (rv)
                        rv = SaveSetting(ref cdb, ConfigMaxPendingConnections, TCPMaxPendingConnections.ToString());

                    if (rv)
                        rv = SaveSetting(ref cdb, ConfigThrottleMaxConcurrentCalls, ThrottleMaxConcurrentCalls.ToString());

                    if (rv)
                        rv = SaveSetting(ref cdb, ConfigThrottleMaxConcurrentInstances, ThrottleMaxConcurrentInstances.ToString());

                    if (rv)
                        rv = SaveSetting(ref cdb, ConfigThrottleMaxConcurrentSessions, ThrottleMaxConcurrentSessions.ToString());

                    if (rv)
                        transBlock.Complete();
                    else
                        transBlock.Abort();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                rv = false;
            }

            return rv;
        }
    }    

    [GlobalizedDescriptionAttribute("DescriptionPatientPortalEnrollmentRouter", typeof(PatientPortalServerEnrollmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(PatientPortalServerEnrollmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersionAttribute]
    [GlobalizedNameAttribute("NamePatientPortalEnrollmentRouter", typeof(PatientPortalServerEnrollmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClassAttribute(typeof(PatientPortalServerEnrollmentRouterConfig), QueueProcessorScope.ServerProcessor)]
    public class PatientPortalServerEnrollmentRouter : QueueProcessorBase<PatientPortalServerEnrollmentRouterConfig>
    {
        /// <summary>
        /// The open host, or null when none is running. InitializeService treats a non-null value
        /// as already started, and StopService, the Faulted handler and a failed Open all reset it
        /// to null.
        /// </summary>
        private ServiceHost _Service;

        public PatientPortalServerEnrollmentRouter(OdbcDataSource dsn, string instanceId)
            : base(dsn, new PatientPortalServerEnrollmentRouterConfig(dsn, instanceId), Resources.NamePatientPortalEnrollmentRouter)
        {
        }

        public PatientPortalServerEnrollmentRouter(OdbcDataSource dsn, PatientPortalServerEnrollmentRouterConfig config)
            : base(dsn, config, Resources.NamePatientPortalEnrollmentRouter)
        {
        }

        public PatientPortalServerEnrollmentRouter(OdbcDataSource dsn, PatientPortalServerEnrollmentRouterConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Resources.NamePatientPortalEnrollmentRouter)
        {
        }

        /// <summary>
        /// Nothing is polled here. Both overloads only raise a debug event with the processor name
        /// and return an empty string.
        /// </summary>
        public override string PollNow()
        {
            FireEvent("Polling now : " + Name, enumQueueProcessorMessageType.Debug);
            return string.Empty;
        }

        public override string PollNow(bool ignoreNextRunTime)
        {
            FireEvent("Polling now : " + Name, enumQueueProcessorMessageType.Debug);
            return string.Empty;
        }

        /// <summary>
        /// Does nothing while the config is disabled. Otherwise it reports the start at both status
        /// and debug level and opens the host; a repeat call while running has no effect because
        /// InitializeService returns early.
        /// </summary>
        public override void Start()
        {
            if (!Config.Enabled)
                return;

            FireEvent("Starting Queue Processor " + Name, enumQueueProcessorMessageType.Status);
            FireEvent("Starting Queue Processor " + Name, enumQueueProcessorMessageType.Debug);
            StartService();
        }

        /// <summary>
        /// Returns without closing anything when the config is disabled.
        /// </summary>
        public override void Stop()
        {
            if (!Config.Enabled)
                return;

            FireEvent("Stopping Queue Processor " + Name, enumQueueProcessorMessageType.Status);
            StopService();
        }

        /// <summary>
        /// Pausing closes the host, so no requests are accepted until Resume builds a new host from
        /// the current config.
        /// </summary>
        public override void Pause()
        {
            Stop();
        }

        public override void Resume()
        {
            Start();
        }

        private void StartService()
        {
            Logger.Info(LogTargetName, "Service Start Method");
            InitializeService();
        }

        /// <summary>
        /// Builds, configures and opens the host in one pass. Every config value is read here, so
        /// settings edited while running apply only after a stop and start, or after a fault
        /// rebuild.
        /// </summary>
        private void InitializeService()
        {
            if (_Service != null)
                return;

            Logger.Info(LogTargetName, "A");
            Logger.Info(LogTargetName, "Starting Routing Services : " + Config.ListeningAddress);

            // A relative or malformed address throws UriFormatException here, before any host is
            // created, so _Service stays null.
            Uri listenUri = new Uri(Config.ListeningAddress);
            _Service = new ServiceHost(typeof(RoutingService), listenUri);

            Logger.Info(LogTargetName, "B");

            // The NetTcpBinding serves only as a template. Its elements are taken out so the TCP
            // transport limits can be set on the TcpTransportBindingElement, then wrapped in a
            // CustomBinding that carries those changes. First() cannot fail here, because
            // NetTcpBinding always includes a TCP transport element.
            Binding binding = new NetTcpBinding(SecurityMode.None);
            BindingElementCollection elements = binding.CreateBindingElements();
            TcpTransportBindingElement transport = elements.OfType<TcpTransportBindingElement>().First();
            transport.ListenBacklog = Config.TCPListenBackLog;
            transport.MaxPendingAccepts = Config.TCPMaxPendingAccepts;
            transport.MaxPendingConnections = Config.TCPMaxPendingConnections;
            binding = new CustomBinding(elements);

            // IRoutingService is the contract clients call, at the same address the host was
            // created with.
            _Service.AddServiceEndpoint(typeof(IRoutingService), binding, listenUri);

            Logger.Info(LogTargetName, "C");

            // Lifecycle handlers are attached before Open so that the first Opening and Opened
            // events are logged.
            _Service.UnknownMessageReceived += _Service_UnknownMessageReceived;
            _Service.Opened += _Service_Opened;
            _Service.Opening += _Service_Opening;
            _Service.Closed += _Service_Closed;
            _Service.Closing += _Service_Closing;

            _Service.Description.Behaviors.Add(new MyRoutingServiceBehavior(Config, Config, Config));

            // A behaviors collection holds at most one behavior per type, so an existing throttle
            // is reused rather than a second one added. The limits must be set before Open to take
            // effect.
            ServiceThrottlingBehavior throttle = _Service.Description.Behaviors.OfType<ServiceThrottlingBehavior>().FirstOrDefault();
            if (throttle == null)
            {
                throttle = new ServiceThrottlingBehavior();
                _Service.Description.Behaviors.Add(throttle);
            }

            throttle.MaxConcurrentCalls = Config.ThrottleMaxConcurrentCalls;
            throttle.MaxConcurrentInstances = Config.ThrottleMaxConcurrentInstances;
            throttle.MaxConcurrentSessions = Config.ThrottleMaxConcurrentSessions;

            // If Open throws, the half-built host is aborted and the field cleared before
            // rethrowing, so a later Start or fault rebuild begins from scratch.
            try
            {
                _Service.Open();
            }
            catch
            {
                _Service.Abort();
                _Service = null;
                throw;
            }

            // Faulted is hooked only after a successful Open, so a host that never opened cannot
            // trigger a rebuild.
            _Service.Faulted += _Service_Faulted;

            Logger.Info(LogTargetName, "D");
        }

        /// <summary>
        /// _Service must be cleared before calling InitializeService, which returns early on a
        /// non-null host. The rebuild uses the config as it is now, and if its Open fails, the
        /// exception leaves this handler.
        /// </summary>
        private void _Service_Faulted(object sender, EventArgs e)
        {
            Logger.Info(LogTargetName, "Faulted");

            if (_Service != null)
            {
                _Service.Abort();
                _Service = null;
            }

            InitializeService();
        }

        private void _Service_Closing(object sender, EventArgs e)
        {
            Logger.Info(LogTargetName, "Closing Channel");
        }

        private void _Service_Closed(object sender, EventArgs e)
        {
            Logger.Info(LogTargetName, "Channel Closed");
        }

        private void _Service_Opening(object sender, EventArgs e)
        {
            Logger.Info(LogTargetName, "Openning Channel");
        }

        private void _Service_Opened(object sender, EventArgs e)
        {
            Logger.Info(LogTargetName, "Channel Openned");
        }

        /// <summary>
        /// Logs the full text of any message the host could not dispatch to an operation.
        /// </summary>
        private void _Service_UnknownMessageReceived(object sender, UnknownMessageReceivedEventArgs e)
        {
            Logger.Info(LogTargetName, e.Message.ToString());
        }

        /// <summary>
        /// Close shuts the host down gracefully, and clearing the field lets a later Start build a
        /// new host. With no host running, this method only logs.
        /// </summary>
        private void StopService()
        {
            Logger.Info(LogTargetName, "Service Stop Method");

            if (_Service != null)
            {
                _Service.Close();
                _Service = null;
            }
        }
    }
}
