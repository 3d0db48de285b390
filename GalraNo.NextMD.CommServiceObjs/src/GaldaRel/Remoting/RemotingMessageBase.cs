/*
 * Message data that travels between client and host, marked serializable so it is copied rather
 * than referenced when passed. The base class stamps the local time when built and exposes its
 * fields only through getters, so a message stays unchanged after construction. Clone goes through
 * the copy constructors, and the derived transaction class adds timing and outcome data.
 */
using System;

namespace GalraNo.GaldaRel.Remoting
{
	/// <summary>
	/// Summary description for RemotingMessageBase.
	/// 
	/// This class implements the IRemotingMessage interface to allow for a
	/// common framework for all messages passed back and forth from the client / server
	/// </summary>
	/// 
	
	[Serializable]
	public class RemotingMessageBase : iRemotingMessage
	{

		private string _Message;
		private string _TimeStamp;
		private string _SourceID;
		private string _SourceName;
		private string _DatabaseName;
		private enumRemotingMessageType _Type;

		public RemotingMessageBase(string msg, string src_id, string src_name, string dbname, enumRemotingMessageType type)
		{
			// The time is stored as text from DateTime.Now.ToString(), so it is local time in the
			// current culture's format and cannot be compared as a date without parsing.
			_TimeStamp = DateTime.Now.ToString();
			_Message = msg;
			_SourceID = src_id;
			_SourceName = src_name;
			_DatabaseName = dbname;
			_Type = type;
		} // created

		/// <summary>
		/// Copies the source's timestamp rather than taking a new one, so a clone reports when the
		/// original was created.
		/// </summary>
		public RemotingMessageBase(RemotingMessageBase src)
		{
			_TimeStamp = src._TimeStamp;
			_Message = src._Message;
			_SourceID = src._SourceID;
			_SourceName = src._SourceName;
			_DatabaseName = src._DatabaseName;
			_Type = src._Type;
		} //  copy constructor
		
		#region iRemotingMessage Members

		public string TimeStamp
		{
			get
			{
				return _TimeStamp;
			} // get
		} //  TimeStamp

		public string Message
		{
			get
			{
				return _Message;
			}
		} // Message

		public string SourceID
		{
			get
			{
				return _SourceID;
			}
		} //  SourceID

		public string SourceName
		{
			get
			{
				return _SourceName;
			}
		} //  SourceName
		
		public string DatabaseName
		{
			get
			{
				return _DatabaseName;
			}
		} // DatabaseName

		public enumRemotingMessageType MessageType
		{
			get
			{
				return _Type;
			}
		}

		/// <summary>
		/// Virtual so a derived message can return a copy of its own type; the base version copies
		/// only the six base fields.
		/// </summary>
		public virtual iRemotingMessage Clone()
		{
			 return new RemotingMessageBase(this);

		} // clone

		#endregion
	} // end class

	
	[Serializable]
	public class RemotingMessageTransactionComplete : RemotingMessageBase
	{
		private long _ProcessingTime;
		private bool _WasSuccessful;
		private string _TransactionType = "";

		public RemotingMessageTransactionComplete(string msg, string src_id, string src_name, string dbname, 
			enumRemotingMessageType type, long processingtime, bool wasSuccesful, string TransactionType) :
			base(msg, src_id, src_name, dbname, type)
		{
			_ProcessingTime = processingtime;
			_WasSuccessful = wasSuccesful;
			_TransactionType = TransactionType;
		}

		public RemotingMessageTransactionComplete(RemotingMessageTransactionComplete src) : base(src)
		{
			_ProcessingTime = src._ProcessingTime;
			_WasSuccessful = src._WasSuccessful;
			_TransactionType = src._TransactionType;
		}

		#region IRemotingMessage Members
		public long ProcessingTime
		{
			get
			{
				return _ProcessingTime;
			}
		}

		public bool WasSucessful
		{
			get
			{
				return _WasSuccessful;
			}
		}

		public string TransactionType
		{
			get
			{
				return _TransactionType;
			}
		}

		/// <summary>
		/// Without this override, cloning would fall back to the base copy and drop the processing
		/// time, success flag and transaction type.
		/// </summary>
		public override iRemotingMessage Clone()
		{
			return new RemotingMessageTransactionComplete(this);
		} // clone
		#endregion
	}
} // namespace
