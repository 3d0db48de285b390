using System;
using System.Collections;
using System.Threading;
using System.IO;
using System.Collections.Generic;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using System.Configuration;

namespace GalraNo.GaldaRel.Remoting
{
	/// <summary>
	/// Summary description for RemoteHost.
	/// 
	/// This class implements iRemoteHost, meaning that
	/// it supports all the members of that interface.  It is 
	/// to be published via .NET remoting to provide a way
	/// for applications to share services and be instantiated within
	/// a single AppDomain or across a network
	/// </summary>
	[Serializable]
	public class RemoteHost : MarshalByRefObject, iRemoteHost
	{
		private const int DEFAULT_QUEUE_SIZE = 100;
		private const string CFG_SERVICE_CFG_FILE = "ServiceConfigFileName";
		private const string CFG_QUEUE_SIZE = "RecentMessageCacheSize";

		private const string NAME = "HOST";
		private const string ID = "HOST";

		private GaldaRelSyncEvents m_Sync;
		private GaldaRelConsumer m_Consumer;
		private GaldaRelProducer m_Producer;
		private System.Threading.Thread consumerThread;
		private List<string> m_Keys;
		private Hashtable m_Subscribers;
		private GaldaRelMessageQueue m_RecentMessages;
		private GaldaRelMessageQueue m_RecentErrors;

		protected GaldaRelApplicationLogger Log;

		protected iRemotingMessage m_LastMessage;
		protected TransactionStatistics m_Statistics = new TransactionStatistics();
		protected Object m_StatisticsMutex = typeof(TransactionStatistics);

		//queue size
		protected int m_QueueSize = DEFAULT_QUEUE_SIZE;

		private string m_ConfigFileName = "";
		private string m_LastErrorMessage = "";

		// STATIC VAR
		private static readonly Object m_LockMutex = new Object();
		private static readonly Object m_RecentMessagesMutex = new Object();
		private static readonly Object m_RecentErrorsMutex = new Object();


		public RemoteHost()
		{
			try
			{
				Log = new GaldaRelApplicationLogger("Remoting.log");
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.EnableLogging = true;

				//queues
				lock (m_RecentMessagesMutex)
				{
					m_RecentMessages = new GaldaRelMessageQueue();

				} // lock recent msgs

				lock (m_RecentErrorsMutex)
				{
					m_RecentErrors = new GaldaRelMessageQueue();

                } // lock recent msgs

                lock (m_LockMutex)
                {
                    //create our thread objects
                    this.m_Subscribers = new Hashtable();
                    this.m_Sync = new GaldaRelSyncEvents();
                    this.m_Keys = new List<string>();
                    this.m_Producer = new GaldaRelProducer(this.m_RecentMessages, this.m_Sync);
                    this.m_Consumer = new GaldaRelConsumer(this.m_RecentMessages, this.m_Sync, m_Subscribers, m_Keys);
                    this.consumerThread = new System.Threading.Thread(m_Consumer.ThreadRun);
                    consumerThread.IsBackground = true;
                    consumerThread.Start();
			    } // Lock
			
			    Logger.Info("RemoteHost Constructor Start");
			    string cacheSize = "";
			
			    //try to get our queue size setting from the current configuration
			    try
			    {
				    cacheSize = ConfigurationManager.AppSettings[CFG_QUEUE_SIZE];
			    } // trying to get the config file
			    catch (Exception)
			    {
				    // ignore and use default
				    cacheSize = DEFAULT_QUEUE_SIZE.ToString();
			    } // exception
			
			    if (cacheSize == "")
			    {
				    cacheSize = DEFAULT_QUEUE_SIZE.ToString();
			    } // use default
			    m_QueueSize = Convert.ToInt32(cacheSize);

			    m_ConfigFileName = UtilityFunctions.GetExecutableFolder(true) + ConfigurationManager.AppSettings[CFG_SERVICE_CFG_FILE];

			    Logger.Trace(m_ConfigFileName);
            }
			catch (Exception e)
			{
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
				this.m_LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(e);
			}
			finally
			{
				Logger.Info("RemoteHost Constructor End");
			} // done
		} // constructor

        ///<summary>
		/// Destructor, makes sure our producer/consumer threads
		/// are all shut down and deletes all remaining subscribers
		/// </summary>
		~RemoteHost()
		{
            // kill our threads
            lock (m_LockMutex)
            {
                this.m_Sync.ExitThreadEvent.Set();
                this.consumerThread.Join(30000);
            } // Lock

            //clear our collections
            this.ClearAll();

            Logger.Trace("Destructor Called");
		} // destructor

		#region Client Registration

		///<summary>
		/// Subscribes the  remote client to the message publishing service
		/// </summary>
		public void Subscribe(RemoteHostSubscriber cl)
		{
			try
			{
				lock (m_LockMutex)
				{
					Logger.Trace(this.Log.LogFileName, "Subscribe -- " + cl.Name + " -- " + cl.ID);
					if (!m_Keys.Contains(cl.ID))
					{
						m_Keys.Add(cl.ID);
						m_Subscribers.Add(cl.ID, cl);
                    } // does not exist

					Logger.Trace("TOTAL SUBSCRIBERS : " + m_Subscribers.Count.ToString());
				} // lock
			}
			catch (Exception e)
			{
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
			}
		} // Subscribe

		///<summary>
		/// Unsubscribes a remote client from receiving further messages
		/// from the message publishing service
		/// </summary>
		public void Unsubscribe(iRemoteClient cl)
		{
			try
			{
				lock (m_LockMutex)
				{
					Logger.Trace("Unsubscribe -- " + cl.Name + " -- " + cl.ID);
					
					m_Keys.Remove(cl.ID);
					m_Subscribers.Remove(cl.ID);

					Logger.Trace("TOTAL SUBSCRIBERS : " + m_Subscribers.Count.ToString());

				} // lock subscribers
			}
			catch (Exception e)
			{
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
			}
		} // unsubscribe

		#endregion
		#region Operations
		/// <summary>
		/// Provides a way for the client to determine if the
		/// remote host object is still alive and functioning
		/// </summary>
		public bool RefreshConnection()
		{
			return true;
		} // lease refresh

		/// <summary>
		/// Clears the error messages, recent messages, and current
		/// statistics.
		/// </summary>
		public void ClearAll()
		{
			ClearRecentMessages();
			ClearErrorMessages();
			ClearStatistics();
		} // clear all

		/// <summary>
		/// Clears the collection of recent messages in memory
		/// </summary>
		public void ClearRecentMessages()
		{
			lock (((ICollection)m_RecentMessages).SyncRoot)
			{
				m_RecentMessages.Clear();
			}
				
			this.PublishMessage(new RemotingMessageBase("Recent Message Cache Cleared", "GaldaRel Message Relay", "GaldaRel Message Relay", "", enumRemotingMessageType.MsgGeneral));
		} // clear recent messages

		/// <summary>
		/// Clears the collection of recent error messages in memory
		/// </summary>
		public void ClearErrorMessages()
		{
			lock (m_RecentErrors)
			{
				m_RecentErrors.Clear();

                this.PublishMessage(new RemotingMessageBase("Recent Error Messages Cache Cleared", "GaldaRel Message Relay", "GaldaRel Message Relay", "", enumRemotingMessageType.MsgGeneral));
			}
		} // clear error messages

		public void ClearStatistics()
		{
			lock (m_StatisticsMutex)
			{
				m_Statistics.ResetStatistics();
				this.PublishMessage(new RemotingMessageBase("Transaction Statistics Cache Cleared", "GaldaRel Message Relay", "GaldaRel Message Relay", "", enumRemotingMessageType.MsgGeneral));
			}
		} // clear statistics
		
		/// <summary>
		/// Called from a remoting subscriber whenever it generates a message that 
		/// should be publsihed to all other subscribers
		/// </summary>
		public virtual void PublishMessage(iRemotingMessage msg)
		{
			try
			{
                Logger.Trace(string.Format("PublishMessage -- {0} {1} {2} {3} ", msg.SourceID, msg.SourceName, msg.MessageType.ToString(), msg.Message));
                lock (m_LockMutex)
                {
                    m_LastMessage = msg;

                    //make sure to queue it up for the consumer thread
                    m_Producer.QueueMessage(msg);

                } // Lock
			}
			catch (Exception e)
			{
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
			}
		} // PublishMessage

		private void AppendMessageToQueue(iRemotingMessage msg)
		{
			try
			{
				lock (m_RecentMessagesMutex)
				{
					m_RecentMessages.Enqueue(msg);
				} // recent msg queue

				if (msg.MessageType == enumRemotingMessageType.MsgError)
				{
					//add ONLY error messages to the error queue
					lock (m_RecentErrorsMutex)
					{
						m_RecentErrors.Enqueue(msg);
					} // recent msg queue	
				}	
			}
			catch (Exception e)
			{
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
			}
		} // append recent message to queue
        #endregion 
        #region Properties

        public string ConfigurationXML
		{
			get
			{
				string d = "";
				//just read and don't lock
				if (File.Exists(this.m_ConfigFileName))
				{
					d = File.ReadAllText(this.m_ConfigFileName);
				} // file exists
				return d;
			}
			set
			{
                if (File.Exists(this.m_ConfigFileName))
                    File.Delete(this.m_ConfigFileName);
                File.WriteAllText(this.m_ConfigFileName, value);
			}
		} // configurationXML

		#endregion
		#region IRemoteHost Members

		public iRemotingMessage LastMessage()
		{
			return m_LastMessage;
		}

		public override object InitializeLifetimeService()
		{
			return null; // never timeout
		}
		#endregion

    } // class


    #region Support Classes

    internal class GaldaRelMessageQueue : Queue<iRemotingMessage>
    {
        public GaldaRelMessageQueue()
            : base()
        {
        } // constructor

        /// <summary>The object the producer and the consumer lock the queue on.</summary>
        public object SyncRoot
        {
            get { return ((ICollection)this).SyncRoot; }
        }
    } // end messages queue

    internal class GaldaRelSyncEvents
    {
        EventWaitHandle _newItemEvent;
        EventWaitHandle _exitThreadEvent;
        WaitHandle[] _eventArray;
        public GaldaRelSyncEvents()
        {
            _newItemEvent = new AutoResetEvent(false);
            _exitThreadEvent = new ManualResetEvent(false);
            _eventArray = new WaitHandle[2];
            _eventArray[0] = _newItemEvent;
            _eventArray[1] = _exitThreadEvent;
        }
        public EventWaitHandle ExitThreadEvent { get { return _exitThreadEvent; } }
        public EventWaitHandle NewItemEvent { get { return _newItemEvent; } }
        public WaitHandle[] EventArray { get { return _eventArray; } }
    } // sync events

    internal class GaldaRelProducer
    {
        private GaldaRelMessageQueue _queue;
        private GaldaRelSyncEvents _syncEvents;
        public GaldaRelProducer(GaldaRelMessageQueue q, GaldaRelSyncEvents e)
        {
            _queue = q;
            _syncEvents = e;
        }
        public void QueueMessage(iRemotingMessage msg)
        {
            if (!_syncEvents.ExitThreadEvent.WaitOne(0, false))
            {
                lock (((ICollection)_queue).SyncRoot)
                {
                    _queue.Enqueue(msg);
                    _syncEvents.NewItemEvent.Set();
                }
                // we don't want the queue growing too big -
                // just by flow control right here ...
                if (_queue.Count > 6000)
                    System.Threading.Thread.Sleep(500);
            }
        } // queue messages
    } // producer

    #endregion 

} // namespace
