using System;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Lifetime;
using System.Runtime.Serialization.Formatters;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.Remoting
{
	/// <summary>
	/// Summary description for RemotilanroVo.
	/// 
	/// This class instantiates and connects to a remoting host.  The 
	/// intent is that this class can be used by threads within the client
	/// to handle communication 
	/// </summary>
	[Serializable]
	public class RemotilanroVo
	{

		private const int RENEW_TIME_SECS = 60;
		private RemoteHost RHost;
		private iRemoteClient RClient;
		private TcpChannel channel;
		private ILease serverLease;
		private Type m_ServerObjectType;
		private System.Timers.Timer LeaseTimer;
		private int TimerCount;
		private bool m_IsConnected;

		private string m_LastErrorMessage = "";
		private string m_RemotingURL = "";
		private string m_UniqueID = System.Guid.NewGuid().ToString();
		private string m_Name = "";

		public event OnRemoteHostOnEvent OnEvent;

		// added the ability to specify a remoting URL to talk to
		public RemotilanroVo(Type type, RemotingProfile p, string name)
		{
			InitializeClient(type, p.URL);
			m_Name = name;
		} // parameterized constructor

		///<summary>
		/// <para>Parameterized constructor - requires a remoting URL as the second
		/// param along with the object type</para>
		/// </summary>
		public RemotilanroVo(Type type, string remotingURL, string name)
		{
			InitializeClient(type, remotingURL);
			m_Name = name;
		}

		private void InitializeClient(Type type, string remotingURL)
		{
			try
			{
				m_ServerObjectType = type;
				m_RemotingURL = remotingURL;
				m_IsConnected = false;

				//initialize the lease renewing timer
				LeaseTimer = new System.Timers.Timer(1000);
				LeaseTimer.Enabled = false;
				LeaseTimer.Elapsed += new System.Timers.ElapsedEventHandler(LeaseTimer_Elapsed);

				// create the client/ server channel
				System.Collections.Hashtable pr = new System.Collections.Hashtable();
				pr["port"] = 0;
				pr["typeFilterLevel"] = TypeFilterLevel.Low;
				pr["name"] = "tcpListen";

				BinaryClientFormatterSinkProvider clientProvider = new
					BinaryClientFormatterSinkProvider();
				BinaryServerFormatterSinkProvider serverProvider = new
					BinaryServerFormatterSinkProvider();
				serverProvider.TypeFilterLevel = TypeFilterLevel.Low;
				this.channel = new TcpChannel(pr, clientProvider, serverProvider);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		} // InitializeClient

		~RemotilanroVo()
		{
			LeaseTimer.Enabled = false;
			Disconnect();
		} // destructor

		public bool Connect()
		{
			bool RetVal = true;
			m_LastErrorMessage = "";

			try
			{
				// make sure the tcp channel is being used to marshal objects
				Logger.Info("Openning Channel " + channel.ChannelName);
				IChannel looping_channel = ChannelServices.GetChannel(channel.ChannelName);
				if (looping_channel == null)
				{
					ChannelServices.RegisterChannel(channel, false);
				}
				//  create the remote server and get its lease timer going
				RHost = (RemoteHost)Activator.GetObject(m_ServerObjectType, m_RemotingURL);

				if (RHost == null)
				{
					throw new Exception("Could not connect to remoting host : " + m_RemotingURL);
				}
				
				serverLease = (ILease)RHost.GetLifetimeService();

				//create a simple client to talk to the host
				RClient = new RemoteHostSubscriber(m_Name, m_UniqueID);

				Logger.Info(RClient.ToString());

				try
				{
					RHost.Subscribe((RemoteHostSubscriber)RClient);
				}
				catch (Exception e)
				{
					throw new Exception(this.m_LastErrorMessage + e.Message);
				}
				if (m_LastErrorMessage != "")
				{
					throw new Exception(m_LastErrorMessage);
				}

				//  connect our received messages callback method
				((RemoteHostSubscriber)RClient).OnMessageReceived +=
					new OnRemoteHostOnEvent(this.OnRemoteEvent);

				this.m_IsConnected = true;
				
				this.LeaseTimer.Enabled = true;

				this.PublishEvent("Connected!", enumRemotingMessageType.MsgClientStatus);
			}
			catch (Exception ex)
			{
				this.m_IsConnected = false;
				this.PublishEvent("Failed to connect!", enumRemotingMessageType.MsgError);
				this.PublishEvent(ex.Message, enumRemotingMessageType.MsgError);

				m_LastErrorMessage = ex.Message;

				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);

				this.Disconnect();
				RetVal = false;
			}
			return RetVal;
		} // connect

		public bool Disconnect()
		{
			bool RetVal = true;
			try
			{
				try
				{
					// remove lease renewal timer
					LeaseTimer.Enabled = false;

					// unsubscribe from current remoting host
					if (RHost != null)
					{
						RHost.Unsubscribe(RClient);
					}
				}
				catch (Exception e)
				{
					RetVal = false;
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(e);
					this.PublishEvent(e.Message, enumRemotingMessageType.MsgError);
					m_LastErrorMessage = e.Message;
				}
			}
			finally
			{
				this.PublishEvent("Disconnected", enumRemotingMessageType.MsgClientStatus);

				this.LeaseTimer.Enabled = false;
				this.m_IsConnected = false;
				RClient = null;
				RHost = null;
			}
			return RetVal;
		} // disconnect

		public bool RequestRecentMessages()
		{
			bool RetVal = true;
			try
			{
				RemoteHost host = RHost;
			}
			catch (Exception e)
			{
				m_IsConnected = false;

				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(e);

				this.PublishEvent("Failed to download recent messagaes!", enumRemotingMessageType.MsgError);
				this.PublishEvent(e.Message, enumRemotingMessageType.MsgError);
				m_LastErrorMessage = e.Message;
				this.Disconnect();
				RetVal = false;
			}
			return RetVal;
		} // requeset recent msgs

		public string LastErrorMessage
		{
			get
			{
				return m_LastErrorMessage;
			} 
		} //  last error

		public string ID
		{
			get
			{
				return m_UniqueID;
			}
		} //  id

		public string Name
		{
			get
			{
				return m_Name;
			}
		} // name

		public string RemotingURL
		{
			get
			{
				return m_RemotingURL;
			} // get url
		} // remoting URL

		public bool IsConnected
		{
			get
			{
				return m_IsConnected;
			}
		} // connected status

		/// <summary>
		/// Gets the initial lease time that the RemoteHost is
		/// granting until lease renewal occurs
		/// </summary>
		public TimeSpan IntialLeaseTime 
		{
			get
			{
				if (serverLease != null)
				{
					return serverLease.InitialLeaseTime;
				}
				return new TimeSpan(0);
			}
		} // InitialLeaseTime

		/// <summary>
		/// the amount of time that any call into the remote host
		/// will add to hte current lease time
		/// </summary>
		public TimeSpan RenewOnCallTime
		{
			get
			{
				if (serverLease != null)
				{
					return serverLease.RenewOnCallTime;
				}
				return new TimeSpan(0);
			}
		} // RenewOnCallTime

		/// <summary>
		/// the amount of time to wait as this client object is 
		/// being requested from a Remoting host
		/// </summary>
		public TimeSpan SponsorshipTimeout
		{
			get
			{
				if (serverLease != null)
				{
					return serverLease.SponsorshipTimeout;
				}
				return new TimeSpan(0);
			}
		} // SponsorshipTimeout

		/// <summary>
		/// the time currently remaining on the lease of the
		/// Remoting host
		/// </summary>
		public TimeSpan CurrentLeaseTime
		{
			get
			{
				if (serverLease != null)
				{
					return serverLease.CurrentLeaseTime;
				}
				return new TimeSpan(0);
			}
		} // current lease time

		public string ConfigurationXML
		{
			get
			{
				if (this.IsConnected)
				{
					return this.RHost.ConfigurationXML;
				}
				return "";
			}
			set
			{
				if (this.IsConnected)
				{
					this.RHost.ConfigurationXML = value;
				}
			}
		}
		
		private void LeaseTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			TimerCount++;
			if (TimerCount >= RENEW_TIME_SECS)
			{

				if (this.RHost != null)
				{
					this.RHost.RefreshConnection();
				}
				this.PublishEvent("Lease Renewed : " + System.DateTime.Now.ToString(), enumRemotingMessageType.MsgClientStatus);
				TimerCount = 0;
			}
		}// LeaseTimer_Elapsed

		public void PostServerMessage(iRemotingMessage msg)
		{
			RemoteHost host = this.RHost;
			if (host != null)
			{
				lock (host)
				{
					host.PublishMessage(msg);
				}
			}
		} // PostServerMessage

		private void PublishEvent(string msg, enumRemotingMessageType type)
		{
			if (RClient != null)
			{
				RemotingMessageBase rm = new RemotingMessageBase(msg, RClient.ID, RClient.Name, "", type);
				OnRemoteEvent(rm);
			}
		}

		private void OnRemoteEvent(iRemotingMessage evt)
		{
			if (OnEvent != null)
			{
				OnEvent(evt); //just a pass through
			} // not null
		} // OnRemoteEvent

	} // end class


	[Serializable]
	public class RemoteHostSubscriber: MarshalByRefObject, iRemoteClient
	{
		private string m_Name;
		private string m_ID;
		private bool m_IsValid;

		public OnRemoteHostOnEvent OnMessageReceived;

		public RemoteHostSubscriber()
		{
			m_Name = string.Empty;
			m_ID = string.Empty;
			m_IsValid = true;
		} // constructor

		public RemoteHostSubscriber(string name)
		{
			m_Name = name;
			m_ID = System.Guid.NewGuid().ToString();
			m_IsValid = true;
		} // constructor

		public RemoteHostSubscriber(string name, string id)
		{
			m_Name = name;
			m_ID = id;
			m_IsValid = true;
		} // constructor

		public void FireMessageReceived(string str)
		{
			if (OnMessageReceived != null)
			{
				OnMessageReceived(new RemotingMessageBase(str, m_ID, m_Name, "", enumRemotingMessageType.MsgGeneral));
			}
		} // FireMessageReceived

		public void FireMessageReceived(iRemotingMessage msg)
		{
			if (this.OnMessageReceived != null)
			{
				OnMessageReceived(msg);
			}
		} // fire message received

	
		#region iRemoteClient

		public string Name
		{
			get
			{
				return this.m_Name;
			}
			set
			{
				this.m_Name = value;
			}
		} // Name

		public string ID
		{
			get
			{
				return this.m_ID;
			}
			set
			{
				this.m_ID = value;
			}
		} // ID

		public bool IsValid
		{
			get
			{
				return this.m_IsValid;
			}
			set
			{
				this.m_IsValid = value;
			}
		} // IsValid

		#endregion
	} // class

} // namespace
