namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Container for common, globally scoped events.
	/// </summary>
	internal sealed class GaldaRelEvents
	{
		/// <summary>
		/// Each event is created on its first access. The null checks are not locked, so first
		/// access is meant to happen on one thread.
		/// </summary>
		private static GaldaRelEvent<MailMessageEventArgs>	m_MailMessageSent;
		private static GaldaRelEvent<AppointmentEventArgs>	m_NewApptRequest;
		private static GaldaRelEvent<System.EventArgs>		m_SessionChanged;
		private static GaldaRelEvent<MailMessageEventArgs>	m_MailMessageRead;
		private static GaldaRelEvent<AppointmentEventArgs>	m_ApptReqHandled;
		private static GaldaRelEvent<MedRenewalEventArgs>     m_MedRenewalReqHandled;
		private static GaldaRelEvent<AppointmentEventArgs>	m_ApptRequestOpened;
		private static GaldaRelEvent<MedRenewalEventArgs>     m_MedRenewalOpened;
		private static GaldaRelEvent<MailMessageEventArgs>	m_MailMessageDraftSaved;
		private static GaldaRelEvent<MailMessageEventArgs>	m_MailMessageContentsChanged;
		private static GaldaRelEvent<MailMessageEventArgs>	m_MailMessageScheduledSaved;
		private static GaldaRelEvent<MailMessageEventArgs>	m_MailMessageCharted;
		
		/// <summary>
		/// Gets  a static reference to the event that fires when a new appointment
		/// request is submitted over the extranet.
		/// </summary>
		public static GaldaRelEvent<AppointmentEventArgs> NewApptRequest
		{
			get
			{
				if ( m_NewApptRequest == null ) { 
					m_NewApptRequest    =   new GaldaRelEvent<AppointmentEventArgs>(); 
				}
	
				return m_NewApptRequest;
			}
		}

		/// <summary>
		/// Gets a static reference to the event that fires when a draft message is saved to the server.
		/// </summary>
		public static GaldaRelEvent<MailMessageEventArgs> MailMessageDraftSaved
		{
			get
			{
				if(m_MailMessageDraftSaved == null)
				{ m_MailMessageDraftSaved = new GaldaRelEvent<MailMessageEventArgs>(); }
	
				return m_MailMessageDraftSaved;
			}
		}

		/// <summary>
		/// Gets a static reference to the event that fires when a draft message is scheduled to the server.
		/// </summary>
		public static GaldaRelEvent<MailMessageEventArgs> MailMessageScheduledSaved
		{
			get
			{
				if(m_MailMessageScheduledSaved == null)
				{ m_MailMessageScheduledSaved = new GaldaRelEvent<MailMessageEventArgs>(); }
	
				return m_MailMessageScheduledSaved;
			}
		}
		
		/// <summary>
		/// Gets a static reference to the event that fires whens a message has been read.
		/// </summary>
		public static GaldaRelEvent<MailMessageEventArgs> MailMessageRead
		{
			get
			{
				if(m_MailMessageRead == null)
				{ m_MailMessageRead = new GaldaRelEvent<MailMessageEventArgs>(); }
	
				return m_MailMessageRead;
			}
		}

		/// <summary>
		/// Gets a static reference to the event that fires when the contents of a message change.
		/// </summary>
		public static GaldaRelEvent<MailMessageEventArgs> MailMessageContentsChanged
		{
			get
			{
				if(m_MailMessageContentsChanged == null)
				{ m_MailMessageContentsChanged = new GaldaRelEvent<MailMessageEventArgs>(); }
	
				return m_MailMessageContentsChanged;
			}
		}

		/// <summary>
		/// Gets  a static reference to the event that fires when a message has been sent over the server.
		/// </summary>
		public static GaldaRelEvent<MailMessageEventArgs> MailMessageSent
		{
			get
			{
				if(m_MailMessageSent == null)
				{ m_MailMessageSent = new GaldaRelEvent<MailMessageEventArgs>(); }
	
				return m_MailMessageSent;
			}
		}

		/// <summary>
		/// Gets a static reference to the event that fires when the session
		/// is changed during runtime.
		/// </summary>
		public static GaldaRelEvent<System.EventArgs> SessionChanged
		{
			get
			{
				if ( m_SessionChanged == null )
				{ m_SessionChanged = new GaldaRelEvent<System.EventArgs>(); }
	
				return m_SessionChanged;
			}
		}

		/// <summary>
		/// Gets a static reference to the event that fires when an appointment request
		/// is handled by an authorized user of GalraNo.GaldaRel.
		/// </summary>
		public static GaldaRelEvent<AppointmentEventArgs> AppointmentRequestHandled
		{
			get
			{
				if ( m_ApptReqHandled == null )
				{ m_ApptReqHandled = new GaldaRelEvent<AppointmentEventArgs>(); }
	
				return m_ApptReqHandled;
			}
		}

        /// <summary>
        /// Gets a static reference to the event that fires when an med renewal request
        /// is handled by an authorized user of GalraNo.GaldaRel.
        /// </summary>
        public static GaldaRelEvent<MedRenewalEventArgs> MedRenewalReqHandled
        {
            get
            {
                if (m_MedRenewalReqHandled == null)
                { m_MedRenewalReqHandled = new GaldaRelEvent<MedRenewalEventArgs>(); }

                return m_MedRenewalReqHandled;
            }
        }

		/// <summary>
		/// Gets a static reference to the event that fires when a user of GalraNo.GaldaRel
		/// is viewing an appointment request.
		/// </summary>
		public static GaldaRelEvent<AppointmentEventArgs> AppointmentRequestOpened
		{
			get
			{
				if ( m_ApptRequestOpened == null ) { 
					m_ApptRequestOpened = new GaldaRelEvent<AppointmentEventArgs>(); 
				}
	
				return m_ApptRequestOpened;
			}
		}

        /// <summary>
        /// Gets a static reference to the event that fires when a user of GalraNo.GaldaRel
        /// is viewing a med renewal request.
        /// </summary>
        public static GaldaRelEvent<MedRenewalEventArgs> MedRenewalOpened
        {
            get
            {
                if (m_MedRenewalOpened == null)
                {
                    m_MedRenewalOpened = new GaldaRelEvent<MedRenewalEventArgs>();
                }

                return m_MedRenewalOpened;
            }
        }

		public static GaldaRelEvent<MailMessageEventArgs> MailMessageCharted
		{
			get
			{
				if(m_MailMessageCharted == null)
				{ m_MailMessageCharted = new GaldaRelEvent<MailMessageEventArgs>(); }
	
				return m_MailMessageCharted;
			}
		}

	}
}
