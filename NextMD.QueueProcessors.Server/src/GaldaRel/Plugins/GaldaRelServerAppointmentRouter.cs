/*
 * Hosts a WCF RoutingService over net.tcp as a queue processor. Its start, stop, pause and resume
 * calls open or close one ServiceHost, and it does no queue polling. Start builds the host once
 * through InitializeService, tuning the TCP transport and throttling from the config object. Stop
 * closes the host and clears the field, so the next Start builds a fresh one. The _Service field
 * is the shared state: the Faulted handler aborts and discards it and then rebuilds it, and
 * _Opening stops a rebuild while Open is still running.
 */
namespace GalraNo.GaldaRel.Plugins
{
    using System;
    using System.Linq;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.ServiceModel.Description;
    using GalraNo.Core.Logging;
    using GalraNo.GaldaRel.Attributes;
    using GalraNo.GaldaRel.Contracts;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Messages;
    using GalraNo.GaldaRel.Properties;
    using GalraNo.Research.Foothold;
    using GalraNo.Research.Foothold.Contracts;
    using GalraNo.Research.Foothold.Router;

    [GlobalizedDescription("DescriptionGaldaRelAppointmentRouter", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(GaldaRelServerAppointmentRouterConfig), QueueProcessorScope.Server)]
    [QueueProcessorMinDBVersion()]
    [GlobalizedName("NameGaldaRelAppointmentRouter", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameGaldaRelAppointmentRouter", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerAppointmentRouter : QueueProcessorBase<GaldaRelServerAppointmentRouterConfig>
    {
        /// <summary>
        /// The running host, or null when stopped or after a fault. InitializeService builds a new
        /// one only while this is null.
        /// </summary>
        private ServiceHost _Service;
        /// <summary>
        /// True only while _Service.Open() runs, so a fault raised during opening does not start a
        /// nested rebuild.
        /// </summary>
        private bool _Opening;

        public GaldaRelServerAppointmentRouter(OdbcDataSource dsn, string instanceId)
            : base(dsn, new GaldaRelServerAppointmentRouterConfig(dsn, instanceId), Resources.NameGaldaRelAppointmentRouter)
        {
        }

        public GaldaRelServerAppointmentRouter(OdbcDataSource dsn, GaldaRelServerAppointmentRouterConfig config)
            : base(dsn, config, Resources.NameGaldaRelAppointmentRouter)
        {
        }

        public GaldaRelServerAppointmentRouter(OdbcDataSource dsn, GaldaRelServerAppointmentRouterConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Resources.NameGaldaRelAppointmentRouter)
        {
        }

        /// <summary>
        /// Polling only raises a debug event here, and the empty string is returned in every case.
        /// </summary>
        public override string PollNow()
        {
            FireEvent("Polling now : " + Name, enumQueueProcessorMessageType.Debug);
            return String.Empty;
        }

        public override string PollNow(bool ignoreNextRunTime)
        {
            FireEvent("Polling now : " + Name, enumQueueProcessorMessageType.Debug);
            return String.Empty;
        }

        /// <summary>
        /// When the config is disabled, nothing is logged or opened.
        /// </summary>
        public override void Start()
        {
            if (!Config.Enabled)
            {
                return;
            }

            FireEvent("Starting Queue Processor " + Name, enumQueueProcessorMessageType.Verbose);
            FireEvent("Starting Queue Processor " + Name, enumQueueProcessorMessageType.Debug);
            StartService();
        }

        public override void Stop()
        {
            if (!Config.Enabled)
            {
                return;
            }

            FireEvent("Stopping Queue Processor " + Name, enumQueueProcessorMessageType.Verbose);
            StopService();
        }

        /// <summary>
        /// Pausing closes the host entirely. Resume reopens it via Start, which builds a new host
        /// because Stop left _Service null.
        /// </summary>
        public override void Pause()
        {
            Stop();
        }
        public override void Resume()
        {
            Start();
        }

        #region "Service Management"
        private void StartService()
        {
            Logger.Info(LogTargetName, "Service Start Method");

            InitializeService();
        }

        /// <summary>
        /// Does nothing when a host already exists, so repeated Start calls keep the current host.
        /// </summary>
        private void InitializeService()
        {
            if (_Service == null)
            {
                Logger.Info(LogTargetName, "A");

                Logger.Info(LogTargetName, "Starting Routing Services : " + Config.ListeningAddress);

                Uri baseAddress = new Uri(Config.ListeningAddress);
                _Service = new ServiceHost(typeof(RoutingService), baseAddress);

                Logger.Info(LogTargetName, "B");

                // Security is switched off on the TCP binding. Its elements are taken as a
                // separate collection so the transport can be tuned.
                Binding wsHttpBinding = new NetTcpBinding(SecurityMode.None);

                BindingElementCollection bindingElements = wsHttpBinding.CreateBindingElements();

                TcpTransportBindingElement tcpTransportBindingElement = bindingElements.OfType<TcpTransportBindingElement>().First();

                tcpTransportBindingElement.ListenBacklog = Config.TCPListenBackLog;
                tcpTransportBindingElement.MaxPendingAccepts = Config.TCPMaxPendingAccepts;
                tcpTransportBindingElement.MaxPendingConnections = Config.TCPMaxPendingConnections;

                // CreateBindingElements hands back new element objects. The tuned transport
                // settings take effect only because a CustomBinding is built from that same
                // collection, and the NetTcpBinding itself stays unchanged.
                wsHttpBinding = new CustomBinding(bindingElements);

                EndpointAddress epa = new EndpointAddress(Config.ListeningAddress);
                // The endpoint is bound at the base address itself, with IRoutingService as its
                // contract.
                _Service.AddServiceEndpoint(typeof(IRoutingService), wsHttpBinding, baseAddress);

                Logger.Info(LogTargetName, "C");

                _Service.UnknownMessageReceived += new EventHandler<UnknownMessageReceivedEventArgs>(_Service_UnknownMessageReceived);

                _Service.Opened += new EventHandler(_Service_Opened);
                _Service.Opening += new EventHandler(_Service_Opening);

                _Service.Closed += new EventHandler(_Service_Closed);
                _Service.Closing += new EventHandler(_Service_Closing);

                _Service.Faulted += new EventHandler(_Service_Faulted);

                // The custom behavior receives the config object for each of its three parameters.
                _Service.Description.Behaviors.Add(new MyRoutingServiceBehavior(Config, Config, Config));

                // Description.Behaviors is keyed by type and rejects a second
                // ServiceThrottlingBehavior. An existing one is therefore reused, and a new one is
                // added only when none is present.
                var throttleBehaviour = _Service.Description.Behaviors.OfType<ServiceThrottlingBehavior>().FirstOrDefault();

                if (throttleBehaviour == null)
                {
                    throttleBehaviour = new ServiceThrottlingBehavior();
                    _Service.Description.Behaviors.Add(throttleBehaviour);
                }

                // With the config defaults these become 10000 calls, 1000 instances and 10000
                // sessions.
                throttleBehaviour.MaxConcurrentCalls = Config.TrottleMaxConcurrentCalls;
                throttleBehaviour.MaxConcurrentInstances = Config.TrottleMaxConcurrentInstances;
                throttleBehaviour.MaxConcurrentSessions = Config.TrottleMaxConcurrentSessions;

                // The finally block clears the flag even when Open throws, so later faults can
                // still trigger a rebuild.
                _Opening = true;
                try
                {
                    _Service.Open();
                }
                finally
                {
                    _Opening = false;
                }

                Logger.Info(LogTargetName, "D");
            }
        }

        /// <summary>
        /// A faulted host cannot be closed or reopened, so it is aborted and dropped. A new host is
        /// then built, unless the fault came during Open, where _Opening blocks the nested rebuild.
        /// </summary>
        private void _Service_Faulted(object sender, EventArgs e)
        {
            Logger.Info(LogTargetName, "Faulted");

            if (_Service != null)
            {
                _Service.Abort();
                _Service = null;
            }

            if (!_Opening)
            {
                InitializeService();
            }
        }

        private void GaldaRelServerAppointmentRouter_StatusMessage(string msg)
        {
            Logger.Info(LogTargetName, msg);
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
        /// Messages that match no operation are only logged in full.
        /// </summary>
        private void _Service_UnknownMessageReceived(object sender, UnknownMessageReceivedEventArgs e)
        {
            Logger.Info(LogTargetName, e.Message.ToString());
        }

        /// <summary>
        /// The host is closed and set to null because a closed ServiceHost cannot be opened again.
        /// Start then builds a new one.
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
        #endregion
    }
}
