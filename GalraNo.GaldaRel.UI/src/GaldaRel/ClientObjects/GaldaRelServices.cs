/*
 * Keeps a list of service controllers for one machine, built from application settings, and polls
 * each of them on a timer. The constructor reads the poll interval, starts the timer and then
 * fills the list. Each tick copies the list under a lock on it and calls Refresh on every
 * controller, while Refresh on this class clears and refills the list under the same lock. State
 * changes raised by controllers, and those raised by StartAll and StopAll, are passed on through
 * OnServiceStateChange. The bulk operations keep the latest controller error they see in
 * LastErrorMessage.
 */
using System;
using System.Collections;
using System.Timers;
using System.Configuration;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.ClientObjects
{	
    /// <summary>
    /// Summary description for GaldaRelServices.
    /// </summary>
	public class GaldaRelServices : IEnumerable
	{
        /// <summary>
        /// Raised for each controller state change forwarded by OnStateChanged. The sender is the
        /// controller for its own events and this list for StartAll and StopAll.
        /// </summary>
        public event evtOnGaldaRelServiceStateChange OnServiceStateChange;
       
        private string m_MachineName = string.Empty;
        private string m_LastErrorMessage = string.Empty;
        
        /// <summary>
        /// Holds GaldaRelServiceController objects, and is also the lock object shared by Refresh
        /// and the timer handler.
        /// </summary>
        private ArrayList m_Items = null;
        private System.Timers.Timer m_Timer = null;
        /// <summary>
        /// Poll interval in milliseconds, since it is passed straight to the timer as its interval.
        /// </summary>
        private int m_RefreshRate = -1;
        private bool m_IsRefreshing = false;

		#region Constructor
		/// <summary>
		/// Constructor - Populates the list of services (if they exist).
		/// </summary>
		public GaldaRelServices(string machine_name)
		{
			m_Items = new ArrayList();
			m_MachineName = machine_name;

            string refresh_rate = ConfigurationManager.AppSettings[Globals.CFG_SERVICE_MGR_REFRESH_RATE];
            // A missing or empty setting falls back to 5000, so controllers are polled every five
            // seconds; a non-numeric value makes Convert.ToInt32 throw out of the constructor.
            if (string.IsNullOrEmpty(refresh_rate)) { refresh_rate = "5000"; }
            m_RefreshRate = Convert.ToInt32(refresh_rate);
            m_Timer = new System.Timers.Timer(m_RefreshRate);
            m_Timer.Elapsed += new ElapsedEventHandler(m_Timer_Elapsed);
            // Elapsed is raised on a thread-pool thread, so ticks can run alongside calls made on
            // the caller's thread; the handler copes with this through the list lock and the
            // m_IsRefreshing flag.
            m_Timer.Start();
            
			PopulateServiceList();
		}
		#endregion

		/// <summary>
		/// Runs when the object is collected, stopping and releasing the timer so no further ticks
		/// run, then emptying the list; Count reports 0 after this.
		/// </summary>
		~GaldaRelServices()
		{
			m_Timer.Stop();
            m_Timer.Dispose();
            m_Timer = null;
			
            m_Items.Clear();
			m_Items = null;
		}

		#region Indexer
		public GaldaRelServiceController this [ int index ] 
		{
			get
			{
				// Negative or past-the-end indexes return null rather than throwing.
				if(index < 0)
					return null;
				
				if(index >= m_Items.Count)
					return null;

				return (GaldaRelServiceController)m_Items[ index ];
			}
		}

		public GaldaRelServiceController this [ string name ]
		{
			get
			{
				// An empty name returns null; a null name throws when it is compared against the
				// first item in a non-empty list.
				if(name == string.Empty)
					return null;

				int index = -1;
				int i = 0;
				
				foreach(GaldaRelServiceController svc in m_Items)
				{
					// Names are compared upper-cased and trimmed, so "svcA " matches "SVCA"; with
					// no match index stays -1 and null is returned.
					if(svc.Name.ToUpper().Trim() == name.Trim().ToUpper())
					{	index = i;	} else { i++;	}
				}

				if(index == -1)
					return null;

				return (GaldaRelServiceController)m_Items[index];
			}
		}
		#endregion

		#region IEnumerable Members
		IEnumerator IEnumerable.GetEnumerator() 
		{
			// Hands out the live list's enumerator, so if Refresh clears the list during a foreach
			// over this object, the enumerator throws.
			return (IEnumerator)m_Items.GetEnumerator();
		}
		#endregion

		#region Properties
		public int Count
		{
			get
			{
				if(m_Items != null)
					return m_Items.Count;
				else
					return 0;
			}
		}
		
		public string Status
		{
			get
			{
                // Joins each controller's ErrorStatus with no separator; an empty list gives an
                // empty string.
                System.Text.StringBuilder status = new System.Text.StringBuilder(string.Empty);

				foreach(GaldaRelServiceController svc in m_Items)
				{
					status.Append(svc.ErrorStatus);
				}

				return status.ToString();
			}
		}

        public string LastErrorMessage
        {
            get { return m_LastErrorMessage; }
        }

		#endregion

        #region Public Methods
        public void Refresh()
        {
            lock (m_Items)
            {
                m_Items.Clear();
                // Because clearing and refilling happen under the lock, a timer tick copies either
                // the old list or the new complete one, never a half-built one.
                PopulateServiceList();
            }
        }

        /// <summary>
        /// Populates a list of services within the specified machine controller object.
        /// </summary>
        private int PopulateServiceList()
        {
            // Returns -1 when the count setting is missing or empty or when any step throws, and 0
            // otherwise; controllers added before an exception stay in the list.
            try
            {
                string str_num_services = ConfigurationManager.AppSettings[Globals.CFG_NUMBER_BRILELIX_SERVICES];
                string service_section = string.Empty;
                string service_name = string.Empty;
                string process_name = string.Empty;

                if (str_num_services == null || str_num_services == string.Empty)
                    return -1;

                int num_services = Convert.ToInt32(str_num_services);
                
                // Entries are numbered from 1: with a count of 2, the keys read are the prefix
                // plus "1" and the prefix plus "2". Each key's value names a section, and that
                // section name and the section name plus ".ProcessName" are the keys for the
                // service name and process name.
                for (int svc = 1; svc <= num_services; svc++)
                {
                    service_section = ConfigurationManager.AppSettings[Globals.CFG_BRILELIX_SERVICE_PREFIX + svc.ToString()];
                    service_name = ConfigurationManager.AppSettings[service_section];
                    process_name = ConfigurationManager.AppSettings[service_section + ".ProcessName"];

                    GaldaRelServiceController svcController = new GaldaRelServiceController(m_MachineName, service_section, process_name, service_name, true);
                    // Routes this controller's state changes through OnStateChanged to
                    // OnServiceStateChange.
                    svcController.OnStateChanged += new evtOnGaldaRelServiceStateChange(OnStateChanged);
                    m_Items.Add(svcController);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return -1;
            }

            return 0;
        }

        public void StopAll()
        {
            foreach (GaldaRelServiceController svc in m_Items)
            {
                if (svc.CanStop)
                {
                    svc.Stop();
                }

                // Overwritten by each controller that reports an error, so after the loop it holds
                // the last failing controller's message; an earlier message is kept if none fails.
                if (svc.LastErrorMessage != string.Empty)
                {
                    m_LastErrorMessage = svc.LastErrorMessage;
                }

                // Raised for every controller whether or not it was stopped, so listeners get the
                // current status of each one.
                OnStateChanged(this, new GaldaRelServiceStateChangeArgs(svc.Name, svc.Status));
            }
        }

        public void StartAll()
        {
            foreach (GaldaRelServiceController svc in m_Items)
            {
                if (svc.CanStart)
                {
                    svc.Start();
                }

                if (svc.LastErrorMessage != string.Empty)
                {
                    m_LastErrorMessage = svc.LastErrorMessage;
                }

                OnStateChanged(this, new GaldaRelServiceStateChangeArgs(svc.Name, svc.Status));
            }
        }

        public void SendCommand(int command)
        {
            // An exception from one controller ends the loop, so later controllers get no command.
            // It is handled with ShowGUI switched off, and ShowGUI is not set back afterwards.
            try
            {
                foreach (GaldaRelServiceController svc in m_Items)
                {
                    svc.SendCommand(command);

                    if (svc.LastErrorMessage != string.Empty)
                    {
                        m_LastErrorMessage = svc.LastErrorMessage;
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
        #endregion

        #region Methods (event handling)
        private void OnStateChanged(object sender, GaldaRelServiceStateChangeArgs e)
        {
            // With no subscriber the event is dropped.
            if (OnServiceStateChange != null)
                OnServiceStateChange(sender, e);
        }
        #endregion

        #region Events
        private void m_Timer_Elapsed(object sender, ElapsedEventArgs e)
        {
            // The flag only stops overlapping ticks from entering together; it is set back even
            // if a controller's Refresh throws.
            if (m_IsRefreshing)
                return;

            m_IsRefreshing = true;

            try
            {
                object[] items;
                // Controllers are refreshed from a copy taken under the lock, so Refresh on this
                // class can clear the list during a tick without breaking this loop, and the lock
                // is not held while controllers refresh.
                lock (m_Items) { items = m_Items.ToArray(); }

                foreach (GaldaRelServiceController svc in items)
                {
                    svc.Refresh();
                }
            }
            finally
            {
                m_IsRefreshing = false;
            }
        }
        #endregion
	}
}
