/*
 * Hosts two long-running service objects for the appointment forwarder instead of polling. Start
 * loads the first NextMD system, then creates and starts a ThreadAppointmentManager and a
 * ThreadClassForwardingService that receives that system's id. Stop stops the forwarder and then
 * the manager and drops both references, so the next Start builds new ones. Pause and Resume
 * simply call Stop and Start, and both PollNow overloads only log. WCFThreadBase wraps one
 * System.Threading.Thread that runs a virtual ThreadMethod.
 */
using System;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.NextMD;

using GalraNo.NextMD.Managers.Patient;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.CommServiceObjs;
using GalraNo.NextMD.Managers.Scanning;

using GalraNo.NextMD.Managers.Security;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.BusinessLogic;
using GalraNo.NextMD.Properties;
using GalraNo.NextMD.Exceptions;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Plugins;
using GalraNo.NextMD.FootHold;
using GalraNo.NextMD.Contracts;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// This class is used for Forwarding messages to appropriate queues
    /// </summary>
    [GlobalizedDescription("DescriptionApptForwarder", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]
	[QueueProcessorConfigClass(typeof(NextMDServerAppointmentForwarderConfig), QueueProcessorScope.Server)]
    [QueueProcessorMinDBVersion]
    [GlobalizedCategory("CategoryNextMD", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NameApptForwarder", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameApptForwarder", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDServerAppointmentRouter : QueueProcessorBase<NextMDServerAppointmentForwarderConfig>
    {
        #region Member Variables

        /// <summary>
        /// Set in StartService from the first system in the collection; its Id is handed to the
        /// forwarder.
        /// </summary>
        private NextMDSystem m_System;

        /// <summary>
        /// Both references are null until StartService creates them and again after StopService.
        /// This lets a later start build fresh instances.
        /// </summary>
        private ThreadClassForwardingService m_WCFForwarder;                       
        private ThreadAppointmentManager m_WCFAppointments;

        #endregion

        #region Constructor and Initializer

        /// <summary>
        /// Constructor for the processor.
        /// </summary>
        /// <param name="dsn">Client DSN for database connection.</param>
        /// <param name="instanceId">Instance id of the queue processor configuration.</param>        
        public NextMDServerAppointmentRouter(OdbcDataSource dsn, string instanceId)
            : base(dsn, new NextMDServerAppointmentForwarderConfig(dsn, instanceId), Properties.Resources.NameApptForwarder)
        {
            this.m_WCFForwarder = null;           
            this.m_WCFAppointments = null;
        }

        /// <summary>
        /// Takes an already built config instead of creating one from an instance id.
        /// </summary>
        public NextMDServerAppointmentRouter(OdbcDataSource dsn, NextMDServerAppointmentForwarderConfig config)
            : base(dsn, config, Properties.Resources.NameApptForwarder)
        {
            this.m_WCFForwarder = null;
            this.m_WCFAppointments = null;
        }
        
        public NextMDServerAppointmentRouter(OdbcDataSource dsn, NextMDServerAppointmentForwarderConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Properties.Resources.NameApptForwarder)
        {
            this.m_WCFForwarder = null;            
            this.m_WCFAppointments = null;
        }            

        #endregion Constructor and Initializer

        #region Service Control Methods

        /// <summary>
        /// This method acts as a starting point for the forwarding service
        /// </summary>
        public override void Start()
        {
            // A disabled config makes Start return without raising events or starting anything.
            if (!Config.Enabled) return;

            this.FireEvent("Starting Queue Processor " + this.Name, enumQueueProcessorMessageType.QueueEvent);
            // The same text is raised once as a QueueEvent and once as a QueueDebug event.
            this.FireEvent("Starting Queue Processor " + this.Name, enumQueueProcessorMessageType.QueueDebug);
            StartService();
        }

        /// <summary>
        /// This method stops the services
        /// </summary>
        public override void Stop()
        {
            if (!Config.Enabled) return;

            this.FireEvent("Stopping Queue Processor " + this.Name, enumQueueProcessorMessageType.QueueEvent);
            StopService();
        }

        public override void Pause()
        {
            // Pausing fully stops and discards both services. Resume rebuilds them through Start,
            // including a fresh read of the system.
            this.Stop();
        }

        public override void Resume()
        {
            this.Start();
        }

        public override string PollNow()
        {
            // Nothing is polled here; the call only logs and returns an empty string.
            this.FireEvent("Polling now : " + this.Name, enumQueueProcessorMessageType.QueueDebug);

            return string.Empty;
        }

        public override string PollNow(bool ignoreNextRunTime)
        {
            this.FireEvent("Polling now : " + this.Name, enumQueueProcessorMessageType.QueueDebug);

            return string.Empty;
        }

        #endregion Service Control Methods

        #region Service Start/Stop/Connect methods

        /// <summary>
        /// This method starts the WCF services
        /// </summary>
        private void StartService()
        {
            try
            {

                // The connection is held only while the systems are read. Any exception raised
                // while loading the system is logged by the catch below, and neither service is
                // started.
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    Logger.Info(LogTargetName, "Getting System");
                    NextMDSystemCollection nmdSystems = new NextMDSystemCollection(cdb);
                    m_System = nmdSystems[0];
                    Logger.Info(LogTargetName, "System ID: " + m_System.Id);
                }

                // The appointment manager is started before the forwarder. If creating or starting
                // the forwarder throws, the manager stays running.
                if (m_WCFAppointments == null)
                {
                    m_WCFAppointments = new ThreadAppointmentManager(Config.LogTargetName, this.Config);
                }
                m_WCFAppointments.Start();

                // The forwarder receives the system id read above, so the system must be loaded
                // first.
                if (m_WCFForwarder == null)
                {
                    m_WCFForwarder = new ThreadClassForwardingService(Config.LogTargetName, this.Config, this.m_System.Id);
                }
                m_WCFForwarder.Start();

            }
            catch (Exception Ex)
            {
                ExceptionHandler.HandleException(Ex, Config.LogTargetName);
            }
        }

        /// <summary>
        /// This method stops the services
        /// </summary>
        private void StopService()
        {
            // Services are stopped in reverse order of starting. Each field is set to null
            // afterwards because a System.Threading.Thread cannot be started a second time, so the
            // next StartService must construct new objects.
            if (m_WCFForwarder != null)
            {
                m_WCFForwarder.Stop();
                m_WCFForwarder = null;
            }

            if (m_WCFAppointments != null)
            {
                m_WCFAppointments.Stop();
                m_WCFAppointments = null;
            }
        }
       
        #endregion
    }   

    #region ThreadingClasses

    #region WCFThreadBase

    /// <summary>
    /// Each instance owns one thread, bound to ThreadMethod in the constructor. Because
    /// ThreadMethod is virtual, the thread runs the derived override. Start may be called only once
    /// per instance.
    /// </summary>
    abstract class WCFThreadBase
    {
        private System.Threading.Thread m_Thread;

        public WCFThreadBase()
        {
            m_Thread = new System.Threading.Thread(new  System.Threading.ThreadStart(this.ThreadMethod));
        }

        #region Public Methods
        public void Start()
        {
            m_Thread.Start();
        }

        public virtual void Stop()
        {
            // Join blocks until ThreadMethod returns. An override of Stop must cause its
            // ThreadMethod to return before calling this, or the caller waits indefinitely.
            m_Thread.Join();
        }
       
        #endregion

        #region Public Utilities
        public virtual void ThreadMethod() { }
        public void SetName(string Name)
        {
            m_Thread.Name = Name;
        }

        public bool IsAlive()
        {
            return m_Thread.IsAlive;
        }

        public void Yield()
        {
        }

        public void Interrupt()
        {
            // The thread throws ThreadInterruptedException when it is, or next becomes, blocked in
            // Sleep, Join or a wait.
            m_Thread.Interrupt();
        }

        public void NotifyAll()
        {
            // Monitor.PulseAll requires the caller to hold the lock on this instance, otherwise it
            // throws SynchronizationLockException. It wakes every thread waiting on this instance.
            System.Threading.Monitor.PulseAll(this);
        }

        public static void Sleep(int t)
        {
            System.Threading.Thread.Sleep(t);
        }
        #endregion
    }

    #endregion    

    #endregion
}
