/*
 * Holds the listening address, TCP transport limits and WCF throttling limits that the appointment
 * router reads when it builds its host, on top of the common server queue processor settings.
 * Defaults come from SetDefaultValues. Stored values are read back key by key through SetValue,
 * and Save writes them under the same keys after the base settings. The private key constants tie
 * reading and writing together, so a key changed here must still match the names already stored.
 */
namespace GalraNo.GaldaRel.Plugins
{
    using System;
    using System.ComponentModel;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.GaldaRel.Attributes;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Messages;
    using GalraNo.GaldaRel.Properties;

    [Serializable()]
    [GlobalizedDescription("DescriptionGaldaRelAppointmentRouter", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameGaldaRelAppointmentRouter", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameGaldaRelAppointmentRouter", typeof(GaldaRelServerAppointmentRouterConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion()]
    public class GaldaRelServerAppointmentRouterConfig: QueueProcessorConfigServer
    {
        /// <summary>
        /// Keys are compared against the trimmed, upper-cased setting name in SetValue and written
        /// as-is by Save. The pending-connections key is the singular "MAX PENDING CONNECTION".
        /// </summary>
        private const string ConfigListeningAddress = "LISTENING ADDRESS";
        private const string ConfigListenBackLog = "LISTEN BACK LOG";
        private const string ConfigMaxPendingAccepts = "MAX PENDING ACCEPTS";
        private const string ConfigMaxPendingConnections = "MAX PENDING CONNECTION";
        private const string ConfigTrottleMaxConcurrentCalls = "MAX CONCURRENT CALLS";
        private const string ConfigTrottleMaxConcurrentInstances = "MAX CONCURRENT INSTANCES";
        private const string ConfigTrottleMaxConcurrentSessions = "MAX CONCURRENT SESSIONS";

        /// <summary>
        /// Backing fields for the properties below. SetValue writes them directly, bypassing the
        /// setters.
        /// </summary>
        private string m_ListeningAddress;
        private int m_ListenBackLog;
        private int m_MaxPendingAccepts;
        private int m_MaxPendingConnections;
        private int m_MaxConcurrentCalls;
        private int m_MaxConcurrentInstances;
        private int m_MaxConcurrentSessions;

        public GaldaRelServerAppointmentRouterConfig()
            : base()
        {
        }

        public GaldaRelServerAppointmentRouterConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Resources.NameGaldaRelAppointmentRouter, instanceId)
        {
        }

        /// <summary>
        /// Base defaults are applied first and then overridden: the polling interval unit is set to
        /// seconds with a period of 1, and the router listens on a local net.tcp address.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            Interval = Contracts.PollingInterval.Seconds;
            PollingPeriod = 1;

            ListeningAddress = "net.tcp://localhost:11001";
            // Transport defaults are a backlog of 64, 64 pending accepts and 1000 pending
            // connections, and the throttle defaults follow.
            TCPListenBackLog = 64;
            TCPMaxPendingAccepts = 64;
            TCPMaxPendingConnections = 1000;
            TrottleMaxConcurrentCalls = 10000;
            TrottleMaxConcurrentInstances = 1000;
            TrottleMaxConcurrentSessions = 10000;
        }

        /// <summary>
        /// Matching ignores case and surrounding spaces: a name of " max concurrent calls" becomes
        /// "MAX CONCURRENT CALLS" and sets m_MaxConcurrentCalls. Unknown names go to the base
        /// class, and its result is returned.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool value = true;

            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case ConfigListeningAddress:
                        m_ListeningAddress = val.Trim();
                        break;

                    case ConfigListenBackLog:
                        // Values are trimmed before conversion, so " 64 " becomes 64. Text that is
                        // not a whole number in Int32 range throws and is handled by the catch
                        // below, leaving the field unchanged.
                        m_ListenBackLog = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigMaxPendingAccepts:
                        m_MaxPendingAccepts = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigMaxPendingConnections:
                        m_MaxPendingConnections = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigTrottleMaxConcurrentCalls:
                        m_MaxConcurrentCalls = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigTrottleMaxConcurrentInstances:
                        m_MaxConcurrentInstances = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigTrottleMaxConcurrentSessions:
                        m_MaxConcurrentSessions = Convert.ToInt32(val.Trim());
                        break;

                    default:
                        value = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                // Errors are logged without showing any UI and echoed to the console, and then
                // handling of this setting ends.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, LogTargetName);

                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }

            return value;
        }

        /// <summary>
        /// The base settings are saved first, outside the transactional block, and only this
        /// processor's own keys are grouped in it.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool value = true;

            try
            {
                value = base.Save(ref cdb);
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    // Each save runs only if every earlier one succeeded, so the first failure
                    // skips the rest. If the base save returned false, none of them run and the
                    // block is aborted.
                    if (value)
                    {
                        value = SaveSetting(ref cdb, ConfigListeningAddress, m_ListeningAddress.ToString());
                    }

                    if (value)
                    {
                        value = SaveSetting(ref cdb, ConfigListenBackLog, m_ListenBackLog.ToString());
                    }

                    if (value)
                    {
                        value = SaveSetting(ref cdb, ConfigMaxPendingAccepts, m_MaxPendingAccepts.ToString());
                    }

                    if (value)
                    {
                        value = SaveSetting(ref cdb, ConfigMaxPendingConnections, m_MaxPendingConnections.ToString());
                    }

                    if (value)
                    {
                        value = SaveSetting(ref cdb, ConfigTrottleMaxConcurrentCalls, m_MaxConcurrentCalls.ToString());
                    }

                    if (value)
                    {
                        value = SaveSetting(ref cdb, ConfigTrottleMaxConcurrentInstances, m_MaxConcurrentInstances.ToString());
                    }

                    if (value)
                    {
                        value = SaveSetting(ref cdb, ConfigTrottleMaxConcurrentSessions, m_MaxConcurrentSessions.ToString());
                    }

                    // The block commits only when all seven settings saved, and otherwise it is
                    // aborted.
                    if (value)
                    {
                        tb.Complete();
                    }
                    else
                    {
                        tb.Abort();
                    }
                }
            }
            catch (Exception e)
            {
                // Any exception, from the base save or inside the block, is handled without UI and
                // reported as a false result.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
                value = false;
            }

            return value;
        }

        #region "Properties"

        /// <summary>
        /// These properties carry Browsable, Description and Category attributes for display in a
        /// property grid. Each one reads or writes its backing field with no validation.
        /// </summary>
        [Description("Address to listen on for appointment routing requests. ")]
        [Category("Message Processing")]
        [Browsable(true)]
        public string ListeningAddress
        {
            get { return m_ListeningAddress; }
            set { m_ListeningAddress = value; }
        }

        [Description("TCP Listen Back Log")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int TCPListenBackLog
        {
            get { return m_ListenBackLog; }
            set { m_ListenBackLog = value; }
        }

        [Description("TCP Max Pending Accepts")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int TCPMaxPendingAccepts
        {
            get { return m_MaxPendingAccepts; }
            set { m_MaxPendingAccepts = value; }
        }

        [Description("TCP Max Pending Connection")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int TCPMaxPendingConnections
        {
            get { return m_MaxPendingConnections; }
            set { m_MaxPendingConnections = value; }
        }

        /// <summary>
        /// The three Trottle values feed the ServiceThrottlingBehavior limits on calls, instances
        /// and sessions when the router builds its host.
        /// </summary>
        [Description("Trottle Max Concurrent calls")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int TrottleMaxConcurrentCalls
        {
            get { return m_MaxConcurrentCalls; }
            set { m_MaxConcurrentCalls = value; }
        }

        [Description("Trottle Max Concurrent Instances")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int TrottleMaxConcurrentInstances
        {
            get { return m_MaxConcurrentInstances; }
            set { m_MaxConcurrentInstances = value; }
        }

        [Description("Trottle Max Concurrent Sessions")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int TrottleMaxConcurrentSessions
        {
            get { return m_MaxConcurrentSessions; }
            set { m_MaxConcurrentSessions = value; }
        }
        #endregion
    }
}
