using System;
using System.ServiceModel;
using System.Timers;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel;
using GalraNo.Research.Foothold.Contracts;

namespace GalraNo.Research.Foothold.Router
{
    /// <summary>
    /// Routing table entry contains the information for the how to forward a message that is received from 
    ///  the service to the EpcsClient.  The entry must contain both the location identification key
    ///  and the callback channel to the client.  This is required to 'route' an incoming message to the 
    ///  correct EpcsClient.
    /// </summary>
    class RoutingTableEntry : IDisposable
    {
        #region Constructors

        public RoutingTableEntry(string key, IRoutingCallback callback, string loggerTarget)
        {
            Key = key;
            Callback = callback;
            Registered = DateTime.UtcNow;
            LastActivity = Environment.TickCount;
            AttachCallbackEventHandlers();

            m_LoggerTarget = loggerTarget;

            StartTimer();
        }

        public IRoutingCallback Callback
        {
            get { return m_Callback; }
            private set { m_Callback = value; }
        }

        /// <summary>
        /// Implements IDisposale
        /// </summary>
        void IDisposable.Dispose()
        {
            StopTimer();

            Dispose(true);
        }

        /// <summary>
        /// Property for the location id of the routing entry.
        /// </summary>
        public string Key { get; private set; }
        
        /// <summary>
        /// Tick time of last activity on this channel.
        /// </summary>
        public int LastActivity { get; private set; }
        
        /// <summary>
        /// Time the callback was registered.
        /// </summary>
        public DateTime Registered { get; private set; }

        /// <summary>
        /// This sets the time to current even if it didn't call back.
        /// </summary>
        public void UpdateLastActivity()
        {
            LastActivity = Environment.TickCount;
        }

        #endregion

        ~RoutingTableEntry()
        {
            Dispose(false);
        }


        #region Event handlers

        private void AttachCallbackEventHandlers()
        {
            // Get ICommunicationObject for easy casting.
            ICommunicationObject channel = Callback as ICommunicationObject;
            // Attach event handlers for the routing entry channel so we can detach them on cleanup.
            if (channel != null)
            {
                channel.Closed += new EventHandler(Callback_Closed);
                channel.Closing += new EventHandler(Callback_Closing);
                channel.Faulted += new EventHandler(Callback_Faulted);
                channel.Opened += new EventHandler(Callback_Opened);
                channel.Opening += new EventHandler(Callback_Opening);
            }
        }

        private void DetachCallbackEventHandlers()
        {
            // Get ICommunicationObject for easy casting.
            ICommunicationObject channel = Callback as ICommunicationObject;
            // Detach event handlers for the routing entry channel.
            if (channel != null)
            {

                channel.Closed -= new EventHandler(Callback_Closed);
                channel.Closing -= new EventHandler(Callback_Closing);
                channel.Faulted -= new EventHandler(Callback_Faulted);
                channel.Opened -= new EventHandler(Callback_Opened);
                channel.Opening -= new EventHandler(Callback_Opening);
            }
        }

        #endregion

        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                DetachCallbackEventHandlers();
            }
        }

        private void OnStatusMessage(string msg)
        {
            string statusMsg = DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + msg;

            TraceSource.Instance.TraceInformation(statusMsg);
            TraceSource.Instance.Flush();
        }

        private void Callback_Opening(object sender, EventArgs e)
        {
            OnStatusMessage("Callback_Opening");
        }

        private void Callback_Opened(object sender, EventArgs e)
        {
            OnStatusMessage("Callback_Opened");
        }

        private void Callback_Faulted(object sender, EventArgs e)
        {
            OnStatusMessage("Callback_Faulted");
        }

        private void Callback_Closing(object sender, EventArgs e)
        {
            OnStatusMessage("Callback_Closing");
        }

        private void Callback_Closed(object sender, EventArgs e)
        {
            OnStatusMessage("Callback_Closed");
        }

        private void StopTimer()
        {
            m_KeepAliveTimer.Stop();
            m_KeepAliveTimer = null;
        }

        private void StartTimer()
        {
            // Set up the Main Timer
            m_KeepAliveTimer = new System.Timers.Timer();
            m_KeepAliveTimer.Elapsed += new ElapsedEventHandler(m_KeepAliveTimer_Elapsed);
            m_KeepAliveTimer.Enabled = true;
            m_KeepAliveTimer.Interval = 300000;     // 300000 ms == 5 minutes
            m_KeepAliveTimer.Start();
        }

        private void m_KeepAliveTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            try
            {
                if (Callback != null && Callback is ICommunicationObject)
                {
                    // call client
                    Logger.Trace(m_LoggerTarget, "Pinging " + Key);
                    Callback.Ping();
                }
            }
            catch (Exception eh)
            {
                ExceptionHandler.HandleException(eh, m_LoggerTarget);
            }
        }

        #region Attributes

        private IRoutingCallback m_Callback;
        private string m_LoggerTarget = null;

        System.Timers.Timer m_KeepAliveTimer;


        #endregion

    }
}
