using System;
using System.Text;
using System.Xml;
using System.Collections;
using System.Collections.Generic;
using System.Xml.Serialization;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.Messages
{
	/// <summary>
	/// Represents the GaldaRel System heart beat message.
	/// </summary>
	[System.Serializable]
	public class CommServiceSystemLevelHeartBeat : NGWebObject 
	{
		GaldaRelSiteInfo m_SiteInfo;
		Practice.GaldaRelSystem m_System;

		public CommServiceSystemLevelHeartBeat()
		{
			m_SiteInfo = new GaldaRelSiteInfo();
			m_System = new Practice.GaldaRelSystem();
			// Id and Name are copied once from the system. Later replacing System through the
			// property does not update them.
			this.Id = m_System.Id;
			this.Name = m_System.Name;
		}
		public CommServiceSystemLevelHeartBeat(GaldaRelSiteInfo info, Practice.GaldaRelSystem system) 
		{
			// Copies the passed info and system, so later changes to the caller's objects do not
			// affect this heartbeat.
			m_SiteInfo = new GaldaRelSiteInfo(info);
			m_System = new Practice.GaldaRelSystem(system);
			this.Id = m_System.Id;
			this.Name = m_System.Name;
		}

		/// <summary>
		/// Gets or sets the GaldaRel formatted information about the current practice site 
		/// beating the heart.
		/// </summary>
		public GaldaRelSiteInfo SiteInfo
		{
			get
			{
				return m_SiteInfo;
			}
			set
			{
				m_SiteInfo = value;
			}
		}
		/// <summary>
		/// Gets or sets information about the GalraNo System that is beating the heart.
		/// </summary>
		public Practice.GaldaRelSystem System
		{
			get
			{
				return m_System;
			}
			set
			{
				m_System = value;
			}
		}

		public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
		{
			bool bRV = true;

			// The heartbeat is not sent directly. It is saved as a "PING_SYS" export message
			// holding this object's XML, and the result is always true.
			GaldaRelExportMessage sm = new GaldaRelExportMessage();
			sm.Type = "PING_SYS";
			sm.Message =SerializationUtility.ToXml(this);
			sm.Save(cdb,currentUser);

			return bRV;
		}
	}

	/// <summary>
	/// Describes the outcome of a single processed transaction.
	/// </summary>
	public sealed class GaldaRelStatisticEvtArgs	: iTransactionCompleteEvtArgs, ICloneable
	{
		private string	m_MessageType;
		private bool	m_WasSucessful;
		private string	m_ErrorMsg;
		private string	m_TimeStamp;
		private long	m_ProcessingTime;
		public GaldaRelStatisticEvtArgs(string message_type,
									  bool was_succesful,
									  string errmsg,string time_stamp,
									  long processing_time)
		{
			m_MessageType			= message_type;
			m_WasSucessful          = was_succesful;
			m_ErrorMsg              = errmsg;
			m_TimeStamp             = time_stamp;
			m_ProcessingTime        = processing_time;
		}
		public string		MessageType			{	get {return m_MessageType;			}	}
		public bool			WasSucessful		{	get {return m_WasSucessful;			}	}
		public string		ErrorMessage		{	get {return m_ErrorMsg;				}	}
		public string		TimeStamp			{	get {return m_TimeStamp;			}	}
		public long			ProcessingTime		{	get {return m_ProcessingTime;	    }	}
		public object		Clone()				{	return MemberwiseClone();			}
	}

	public sealed class TransactionStatistic : iBRILELIXStatistic,IComparable
	{
		private const string	XML_FLD_ID				="id";
		private const string	XML_FLD_GROUP			="group";
		private const string	XML_FLD_NAME			="name";
		private const string	XML_FLD_DESC			="description";
		private string			m_TransactionID;
		private string			m_Name;
		private string			m_Description;
		private string			m_LastError;
		private string			m_LastTransTime;
		private int				m_CountSucessful;
		private int				m_CountFailed;
		private int				m_Count;
		private long			m_TotalTime;
		private object			m_Tag;
		private string			m_Group;

		public TransactionStatistic(string ID,string Name,string Description)
		{
			m_Tag						= null;
			m_Group						= "";
			m_TransactionID				= ID;
			m_Name						= Name;
			m_Description				= Description;
			Reset();
		}
		public TransactionStatistic(XmlTextReader tr)
		{
			m_Tag = null;
			// GetAttribute returns null for a missing attribute, so Group, ID, Name or Description
			// may be null here. A null Name later breaks CompareTo and FindItem.
			m_Group							=	tr.GetAttribute(XML_FLD_GROUP);			
			m_TransactionID					=	tr.GetAttribute(XML_FLD_ID);
			m_Name							=	tr.GetAttribute(XML_FLD_NAME);
			m_Description					=	tr.GetAttribute(XML_FLD_DESC);
			Reset();
		}
		public TransactionStatistic(iMessageTypeHandler src)
		{
			m_Tag = null;
			m_Group							=	""		;									
			// The ID is the two handler strings concatenated with no separator. FindItem compares
			// it case-insensitively against a trimmed key.
			m_TransactionID					=	src.TypeGUID + src.TypeID;
			m_Name							=	src.Name;
			m_Description					=	src.Description;
			Reset();
		}
		public string	MessageType		{	get {return m_TransactionID;	}	}
		public string	Name			{	get {return m_Name;				}	}
		public string	Description		{	get {return m_Description;		}	}
		public string	LastError		{	get {return m_LastError;		}	}
		public string	LastTransTime	{	get {return m_LastTransTime;	}	}
		public int		CountSucessful	{	get {return m_CountSucessful;	}	}
		public int		CountFailed		{	get {return m_CountFailed;		}	}
		public int		Count			{	get {return m_Count;			}	}
		public double	AverageTransTime
		{
			get
			{
				double dbRV=0.0;
				// Guards against division by zero. With no transactions the average is 0.0. For
				// example, a total of 900 over 3 transactions gives 300.0.
				if(m_Count!=0) dbRV=(double)m_TotalTime/m_Count;
				return dbRV;
			}
		}
		public void Update(bool WasSuccessful,long trans_time,string errMsg)
		{
			// Every call counts once toward Count, and exactly one of the success or failure
			// counters rises, so Count always equals CountSucessful plus CountFailed.
			m_Count++;
			if(WasSuccessful)
				m_CountSucessful++;
			else
				m_CountFailed++;
			m_TotalTime+=trans_time;

			// Stamped in local time, formatted with the current culture, so the text varies by
			// machine locale.
			m_LastTransTime=DateTime.Now.ToString();
			// An empty message keeps the previous LastError, so a later success does not clear it.
			// A null errMsg throws here after the counters have already changed.
			if(errMsg.Length>0) m_LastError=errMsg;
		}
		/// <summary>
		/// Clears counters, timing and last error, but keeps identity fields (ID, name,
		/// description, group and tag).
		/// </summary>
		public void Reset()
		{
			m_TotalTime=0;
			m_CountFailed=0;
			m_CountSucessful=0;
			m_Count=0;
			m_LastTransTime="";
			m_LastError="";
		}
		public object Tag
		{
			get{return m_Tag;}
			set{m_Tag=value;}
		}
		public string Group
		{
			get{return m_Group;}
			set{m_Group=value;}
		}
		#region IComparable Members
		/// <summary>
		/// Compare this statistic to the passed object and return the result
		/// for an insertion order.
		/// </summary>
		public int CompareTo(object obj)
		{
			if(obj is TransactionStatistic)
				return (this.Name.CompareTo((obj as TransactionStatistic).Name));
			return 0;
		}
		#endregion
		public override string ToString()
		{
			return this.Name;
		}
		public string ToStatisticString()
		{
			return string.Format("Name : {0}  Successful : {1} Failed {2} Last Trans Time {3} Last Error {4}\r\n",
				this.m_Name,
				this.m_CountSucessful.ToString(),
				this.m_CountFailed.ToString(),
				this.m_LastTransTime.ToString(),
				this.m_LastError);
		}
	}

	/// <summary>
	/// Represents a collection of iBRILELIXStatistic objects used to hold 
	/// information about NX/MD requests.
	/// </summary>
	public sealed class TransactionStatistics : IList,iBRILELIXTransactionStatistcs
	{
		public evtOnGaldaRelStatisticUpdated	OnUpdate;
		private ArrayList m_Items =new ArrayList();

		public TransactionStatistics()
		{
		}
		~TransactionStatistics()
		{
			m_Items.Clear();
			m_Items=null;
		}
		#region Public Methods
		/// <summary>
		/// Sorts the contents of this collection.
		/// </summary>
		public void Sort()
		{
			// ArrayList.Sort relies on each item's IComparable, so all items must be mutually
			// comparable; TransactionStatistic orders by Name.
			m_Items.Sort();
		}
		/// <summary>
		/// Appends the statistics contained in the xml document defined by
		/// the XML file name to the contents of this collection.
		/// </summary>
		/// <param name="xmlFileName">fully qualified path to a file containing NX/MD statistics</param>
		public void AppendXMLFile(string xmlFileName)
		{
			// A missing file is ignored and adds nothing. Entries are appended without a duplicate
			// check, so loading the same file twice duplicates statistics.
			if(System.IO.File.Exists(xmlFileName)==false) return;
			MessageHandlerDictionary d=new MessageHandlerDictionary(xmlFileName);
			foreach(MessageHandler h in d.Values)
				m_Items.Add(new TransactionStatistic(h));
		}
		/// <summary>
		/// Resets all the statistics so they are back to zero.
		/// </summary>
		public void ResetStatistics()
		{
			// m_Items is only null after the finalizer runs; this guards that case.
			if(m_Items==null) return;
			foreach(iBRILELIXStatistic stat in m_Items)
				stat.Reset();
		}
		/// <summary>
		/// Updates statistics when an event has occured.
		/// </summary>
		/// <param name="message_type">message type being processed</param>
		public void UpdateStatistic(string message_type,bool was_sucessful,long processing_time,string error_msg)
		{
			// A message type with no matching statistic is ignored silently, and OnUpdate is not
			// raised for it.
			iBRILELIXStatistic stat=(iBRILELIXStatistic)this[message_type];
			if(stat!=null)
			{
				stat.Update(was_sucessful,processing_time,error_msg);
				if(OnUpdate!=null)
				{
					// The event carries the statistic's LastTransTime and not the caller's time,
					// so listeners see the time Update just stamped.
					OnUpdate(this,
						new GaldaRelStatisticEvtArgs(message_type,was_sucessful,error_msg,stat.LastTransTime,processing_time));
				}
			}
		}
		public void UpdateStatistic(iTransactionCompleteEvtArgs evt)
		{
			iBRILELIXStatistic stat=(iBRILELIXStatistic)this[evt.MessageType];
			if(stat!=null)
			{
				stat.Update(evt.WasSucessful,evt.ProcessingTime,evt.ErrorMessage);
				if(OnUpdate!=null)
					OnUpdate(this,evt);
			}
		}
		/// <summary>
		/// Sums into long across all items, although each item's counters are int.
		/// </summary>
		public long CountProcessed
		{ 
			get
			{
				long Count=0;
				foreach(iBRILELIXStatistic stat in m_Items)
					Count+=stat.Count;
				return Count;
			}
		}
		public long CountFailed
		{ 
			get
			{
				long Count=0;
				foreach(iBRILELIXStatistic stat in m_Items)
					Count+=stat.CountFailed;
				return Count;
			}
		}
		public long CountSuccesful
		{ 
			get
			{
				long Count=0;
				foreach(iBRILELIXStatistic stat in m_Items)
					Count+=stat.CountSucessful;
				return Count;
			}
		}
		#endregion
		#region IList Members
		public bool IsReadOnly
		{
			get { return m_Items.IsReadOnly;}
		}
		/// <summary>
		/// Gets or sets a  iBRILELIXStatistic object found on the specified index.
		/// </summary>
		public object this[int index]
		{
			get 
			{
				// Out-of-range indexes give null on get and are ignored on set instead of
				// throwing, unlike the IList convention.
				if(index<0)				return null;
				if(index>=m_Items.Count)return null;
				return m_Items[index];
			}
			set
			{
				if(index<0)				return;
				if(index>=m_Items.Count)return;
				m_Items[index]=value;
			}
		}
		/// <summary>
		/// Gets the first occurance of a iBRILELIXStatistic where the MessageType or the iBRILELIXStatistic
		/// Name are found to match the passed in index value.
		/// </summary>
		public object this[string index]
		{
			get 
			{
				// Empty or null keys return null rather than throwing. The empty check runs first,
				// which is harmless because a null reference never equals "".
				if(index=="")			return null;
				if(index==null)			return null;
				int i=FindItem(index);
				if(i<0)return null;
				return m_Items[i];
			}
			set
			{
				if(index=="")			return;
				if(index==null)			return;
				int i=FindItem(index);
				if(i>=0)				m_Items[i]=value;
			}
		}
		/// <summary>
		/// Removes the iBRILELIXStatistic object found at the specified index.
		/// </summary>
		/// <param name="index">numerical location of iBRILELIXStatistic</param>
		public void RemoveAt(int index)
		{
			if(index>=0 && index<m_Items.Count)m_Items.RemoveAt(index);
		}
		/// <summary>
		/// Inserts a iBRILELIXStatistic at a specific numerical position in this collection
		/// </summary>
		public void Insert(int index, object value) 
		{
			// Not range-checked, unlike RemoveAt, so an invalid index throws from ArrayList.
			m_Items.Insert(index,value);
		}
		/// <summary>
		/// Removes a iBRILELIXStatistic by matching the passed in object type strings..
		/// </summary>
		public void Remove(object value) 
		{
			// A string removes the first statistic matched by FindItem. A boxed int is treated as
			// a position. Any other object is removed by reference or Equals. A null value throws
			// on GetType.
			if(value.GetType()==typeof(string))
			{
				int i=FindItem(value.ToString());
				if(i>=0)m_Items.RemoveAt(i);
			}else if(value.GetType()==typeof(int))
			{
				if((int)value>=0 && (int)value<m_Items.Count)m_Items.RemoveAt((int)value);
			}
			else
				m_Items.Remove(value);
		}
		/// <summary>
		/// Determines if this collection contains the passed in iBRILELIXStatistic object,
		/// or one matching the passed in string.
		/// </summary>
		/// <param name="value">Opject containing a string description to search with.</param>
		public bool Contains(object value) 
		{
			if(value.GetType()==typeof(string))
				return FindItem(value.ToString())>=0;
			else
				return m_Items.Contains(value);
		}
		/// <summary>
		/// Clears the contents of this collection.
		/// </summary>
		public void Clear() 
		{
			m_Items.Clear();
		}
		/// <summary>
		/// Returns the index in the collection where the passed in object can be
		/// found.
		/// 
		/// If the passed in object is a string the collection is searched for
		/// item where either the iBRILELIXStatistic Name or MessageType matches
		/// the passed in string.
		/// 
		/// If the passed in object does not match any of the above criterion
		/// or the string is not found in the collection -1 is returned.
		/// </summary>
		public int IndexOf(object value) 
		{
			if(value.GetType()==typeof(string))
				return FindItem(value.ToString());
			else
				return m_Items.IndexOf(value);
		}
		private int FindItem(string transaction_type)
		{
			bool found=false;
			int  Index=0;
			foreach(iBRILELIXStatistic item in m_Items)
			{
				// Trims only the search key, never the stored values; a MessageType matches
				// case-insensitively. A Name matches
				// case-insensitively, but padding stored around it is never trimmed. A null key
				// throws here, so callers pass only non-null strings.
				if(string.Equals(item.MessageType, transaction_type.Trim(), StringComparison.OrdinalIgnoreCase) ||
					item.Name.ToUpper()	== transaction_type.ToUpper().Trim())
				{
					found=true;
					break;
				}
				Index++;
			}
			// Only the first match is returned. If two statistics share a MessageType or Name,
			// later duplicates are never reached by the string indexer or by updates.
			if(found==false)return -1;
			return Index;
		}
		/// <summary>
		/// Adds a iBRILELIXStatistic object.
		/// </summary>
		public int Add(object value) 
		{
			return m_Items.Add(value);
		}
		public bool IsFixedSize
		{
			get {return m_Items.IsFixedSize;}
		}
		#endregion
		#region ICollection Members

		public bool IsSynchronized
		{
			get {return m_Items.IsSynchronized;}
		}
		/// <summary>
		/// Gets the number of iBRILELIXStatistic objects found in this collection.
		/// </summary>
		public int Count
		{
			get { return m_Items.Count;}
		}
		/// <summary>
		/// Copies the contents of this collection to an array.
		/// </summary>
		public void CopyTo(Array array, int index)
		{
			m_Items.CopyTo(array,index);
		}
		public object SyncRoot
		{
			get {return m_Items.SyncRoot;}
		}

		#endregion

		#region IEnumerable Members

		public IEnumerator GetEnumerator()
		{
			return m_Items.GetEnumerator();
		}
		#endregion
		public override string  ToString()
		{
			StringBuilder temp=new StringBuilder();
			// The cast throws if any item added through IList is not a TransactionStatistic.
			foreach(TransactionStatistic statistic in this)
			{
				temp.Append(statistic.ToStatisticString());
			}
			return temp.ToString();
		}
	}

}
