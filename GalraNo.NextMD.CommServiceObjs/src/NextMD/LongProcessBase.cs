using System;
namespace GalraNo.NextMD
{
	/// <summary>
	/// Data type for object sent when process events occure such as percent completed or
	/// exception thrown, etc.
	/// </summary>
	public class LongProcessEvent
	{
		private enumLongProcessState	m_ProcessState;	//State Constant for Subscribers
		private long  m_PercentDone;					//Progress information
		/// <summary>
		/// Filled by LongProcessBase with the elapsed milliseconds, or 0 before the process starts.
		/// </summary>
		private long  m_TickCount;						//Time running (valid only when state is finished
		private string	m_Msg="";						//Description of the event UI could use it to display
		private string	m_id="";						//Name of the Process raising the event

		/// <summary>
		/// Default Constructor
		/// </summary>
		public LongProcessEvent(){}

		/// <summary>
		/// Overloaded Constructor
		/// </summary>
		/// <param name="message">string Describes event</param>
		public LongProcessEvent(string message)
		{
			m_Msg = message;
		}

		/// <summary>
		/// Overloaded Constructor
		/// </summary>
		/// <param name="message">string Describes event</param>
		/// <param name="process_id">string Unique Process ID</param>
		public LongProcessEvent(string message, string process_id)
		{
			m_Msg = message;
			m_id = process_id;
		}

		public LongProcessEvent(string message, string process_id, long percent)
		{
			m_Msg = message;
			m_id = process_id;
			m_PercentDone = percent;
		}

		public LongProcessEvent(string message, string process_id, long percent, 
			enumLongProcessState st)
		{
			m_Msg = message;
			m_id = process_id;
			m_PercentDone = percent;
			m_ProcessState = st;
		}
		public LongProcessEvent(string message, string process_id, long percent, 
			enumLongProcessState st, long tickcnt)
		{
			m_Msg = message;
			m_id = process_id;
			m_PercentDone = percent;
			m_ProcessState = st;
			m_TickCount = tickcnt;
		}

		/// <summary>
		/// Description of the event, the UI could use this to display the activity
		/// </summary>
		public string Message
		{
			get
			{
				return m_Msg;
			}
			set
			{
				m_Msg = value;
			}
		}

		/// <summary>
		/// The Current state of the event dispatching process
		/// </summary>
		public enumLongProcessState CurrentState
		{
			get
			{
				return m_ProcessState;
			}
			set
			{
				m_ProcessState = value;
			}
		}

		/// <summary>
		/// The Percent done that the dispatching process is currently at.
		/// (This type provides a mechanism for framing resultant processing 
		/// constructs that take time and need to notify subscribers of events.
		/// Usually used to update UI about percent done etc.
		/// </summary>
		public long PercentDone
		{
			get
			{
				return m_PercentDone;
			}
			set
			{
				m_PercentDone = value;
			}
		}

		/// <summary>
		/// This unique identifier for the process dispatching this event. Useful for disambiguating
		/// background processes.
		/// Effectively allows you to reuse the same class to provide multiple types of information
		/// across a variety of event source threads by way of the name of the source thread.
		/// </summary>
		public string ID
		{
			get
			{
				return m_id;
			}
			set
			{
				m_id = value;
			}
		}

		/// <summary>
		/// How long the dispatching process has been running to get to the event point - could
		/// be used to estimate the total running time thereby >Projecting< an estimate of when the process 
		/// would be completed 'At its current velocity'...
		/// This value is provided to the event handlers to aid in either reporting the current running time
		/// staying idle on total time - using it to project a total projected time or any other purpose you can think
		/// of for the client side ui
		/// </summary>
		public long TickCount
		{
			get
			{
				return m_TickCount;
			}
			set
			{
				m_TickCount = value;
			}
		}
	}//class LongProcessEvent

	/// <summary>
	/// Concrete class defininf basic family interface for scenarios requiring objects that hold
	/// notification interfaces that update from an underlying event source.
	/// This class provides the base interface for any register component that may need to provide
	/// notification and state information from a subscriber to this class.
	/// This class requires additional functional support to manage the synchronous calling
	/// sequence to the subscribers of the events in this class
	/// </summary>
	public class LongProcessBase
	{
		#region member_data
		long	m_TickCount;		//Time the process took to run to completion
		//events
		public event LongProcessNotifyEvent evt;	//Event Notifying Applicable Subscribers of Progress Update to Process
		public event LongProcessNotifyEvent evtStart; //Event Notifying a new Long Process component has been Initialized
		public event LongProcessNotifyEvent evtEnd; //Event Notifying a Long Process component has Finished

		//private_member_data
		string m_ProcessID;
		long m_PercentDone;
		string m_StatusMessage;
		enumLongProcessState m_State;
		long m_StartTime;
		#endregion

		/// <summary>
		/// Primary Constructor - Constructs the Instance and establishes registration
		/// and initializes member data.
		/// </summary>
		/// <param name="ProcessID"></param>
		public LongProcessBase(string ProcessID)
		{
			m_ProcessID = ProcessID;
			m_StatusMessage = "";
			m_State = enumLongProcessState.Waiting;
			m_TickCount = 0;
			m_StartTime = 0;
			m_PercentDone = 0;
		}

		/// <summary>
		/// Class Overloaded Constructor
		/// </summary>
		/// <param name="ProcessID"></param>
		/// <param name="msg"></param>
		public LongProcessBase(string ProcessID, string msg)
		{
			m_ProcessID = ProcessID;
			m_StatusMessage = msg;
			m_State = enumLongProcessState.Waiting;
			m_TickCount = 0;
			m_StartTime = 0;
			m_PercentDone = 0;
		}

		/// <summary>
		/// Invoked by the class to signal an initialize event along with registered event set
		/// </summary>
		/// <returns></returns>
		public int StartProcess()
		{
			// Environment.TickCount is milliseconds since boot and wraps after about 24.9 days, so
			// a long run can produce a negative elapsed time.
			m_StartTime = Environment.TickCount;
			m_State = enumLongProcessState.Running;
			return NotifyStart();
		}//proc

		/// <summary>
		/// Marks the process finished and signals the end event.
		/// </summary>
		/// <returns></returns>
		public int EndProcess()
		{
			// The elapsed time is stored here but never exposed; events report RunningTime
			// instead.
			m_TickCount = Environment.TickCount - m_StartTime;
			m_State = enumLongProcessState.Finished;
			return NotifyEnd();
		}//proc

		/// <summary>
		/// Invoked by the derivative to send new event to attached delegate thread
		/// </summary>
		/// <param name="st"></param>
		/// <param name="msg"></param>
		/// <returns></returns>
		protected int Update(enumLongProcessState st, string msg)
		{
			try{
				LongProcessEvent e = new LongProcessEvent(msg, m_ProcessID, m_PercentDone, st, RunningTime);
				// With no subscriber evt is null, and the resulting exception is caught and
				// reported as -1. Any handler exception also gives -1.
				evt(this, e);
			}
			catch{
				return -1;
			}
			return 0;
		}

		/// <summary>
		/// Protected method that is used to notify attached client side handles when the event amt has changed
		/// </summary>
		/// <param name="st"></param>
		/// <param name="ev"></param>
		/// <returns></returns>
		protected int Update(enumLongProcessState st, LongProcessEvent ev)
		{
			try{
				evt(this, ev);
			}
			catch{
				return -1;
			}
			return 0;
		}//proc

		private int NotifyEnd()
		{
			try{
				LongProcessEvent e = 
					new LongProcessEvent(m_StatusMessage, 
					m_ProcessID, m_PercentDone, enumLongProcessState.Finished, RunningTime);
				// Returns -1 with no subscriber on evtEnd, and also when a handler throws.
				evtEnd(this, e);
			}
			catch{
				return -1;
			}
			return 0;
		}
		private int NotifyStart()
		{
			try{
				LongProcessEvent e = 
					new LongProcessEvent(m_StatusMessage, 
					m_ProcessID, m_PercentDone, enumLongProcessState.Running, RunningTime);
				// Returns -1 with no subscriber on evtStart, and also when a handler throws.
				evtStart(this, e);
			}
			catch{
				return -1;
			}
			return 0;
		}
		#region properties

		/// <summary>
		/// Read only property that represents running time of the process dispatching this event
		/// </summary>
		public long RunningTime
		{
			get
			{
				// 0 stands for "not started"; a start exactly at tick 0 would also read as not
				// started.
				if (0==m_StartTime)
					return 0;
				return Environment.TickCount - m_StartTime;
			}
		}

		/// <summary>
		/// Holds the % done from the process; setting it notifies the subscribers
		/// </summary>
		public long PercentDone
		{
			get
			{
				return m_PercentDone;
			}
			set
			{
				m_PercentDone = value;
				// Every assignment raises evt, even when the value is unchanged.
				Update(m_State, m_StatusMessage);	//invoke event to delegate(s)
			}
		}

		/// <summary>
		/// The Process's current state - READONLY it is exposed entirely and singularly through the Event Handler
		/// </summary>
		public enumLongProcessState CurrentState
		{
			get
			{
				return m_State;
			}
		}

		/// <summary>
		/// The Current status found in the event data from the process to representing the currently understood 
		/// status or valid state.
		/// </summary>
		public string CurrentStatus
		{
			get
			{
				return m_StatusMessage;
			}
		}

		/// <summary>
		/// The Process's Name an alias for process ID in this case.
		/// </summary>
		public string Name
		{
			get
			{
				return m_ProcessID;
			}
			set
			{
				m_ProcessID = value;
			}
		}
		#endregion

		#region overrides

		/// <summary>
		/// formats output for default type representation
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			return (m_ProcessID + " -- " + m_State + " -- " + m_StatusMessage + " -- " + m_PercentDone + "%");
		}
		#endregion
	}//LongProcessBase
}//ns
