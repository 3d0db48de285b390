/*
 * Data contract for one PHR audit entry. It holds log and log-type ids, a message type, document,
 * person, guardian and proxy details, an event timestamp, practice, enterprise, object and
 * provider ids, and a note. Its properties carry only DataMember and no Column attribute, so each
 * wire name is just the property name. ExtensionData keeps unknown elements so they survive a
 * round trip.
 */
using System;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.iFX.Generator;

namespace GalraNo.PatientPortal.Contract.PHR 
{
	[DataContract(Namespace = "http://portal.example/PatientPortal")]	
	public class PhrRequestAudit : IExtensibleDataObject
	{
		#region Fields

		/// <summary>
		/// Every Guid id in this class defaults to Guid.Empty when unset, and none is checked for
		/// emptiness here.
		/// </summary>
		private Guid _LogId;

		private string _AuditMessageType;

		private Guid _DocumentId;

		private string _GuardianName;

		private Guid _ProxyId;

		private Guid _PersonId;

		private string _PersonName;

		/// <summary>
		/// When never set, this is DateTime.MinValue.
		/// </summary>
		private System.DateTime _AuditEventTimestamp;

		private Guid _LogTypeId;

		private Guid _NxPracticeId;

		/// <summary>
		/// Free text with no length limit in this class, and null when unset.
		/// </summary>
		private string _NoteValue;

		private Guid _EnterpriseId;

		private Guid _ObjectId;
		private Guid _ProviderId;
		#endregion

		#region Properties
		[DataMember()]
		public Guid LogId
		{
			get{return _LogId;}
			set{_LogId = value;}
		}

		/// <summary>
		/// AuditMessageType is an unconstrained string, and no list of accepted values is kept
		/// here.
		/// </summary>
		[DataMember()]
		public string AuditMessageType
		{
			get{return _AuditMessageType;}
			set{_AuditMessageType = value;}
		}

		[DataMember()]
		public Guid DocumentId
		{
			get{return _DocumentId;}
			set{_DocumentId = value;}
		}

		[DataMember()]
		public string GuardianName
		{
			get{return _GuardianName;}
			set{_GuardianName = value;}
		}

		[DataMember()]
		public Guid ProxyId
		{
			get{return _ProxyId;}
			set{_ProxyId = value;}
		}

		[DataMember()]
		public Guid PersonId
		{
			get{return _PersonId;}
			set{_PersonId = value;}
		}

		[DataMember()]
		public string PersonName
		{
			get{return _PersonName;}
			set{_PersonName = value;}
		}

		[DataMember()]
		public System.DateTime AuditEventTimestamp
		{
			get{return _AuditEventTimestamp;}
			set{_AuditEventTimestamp = value;}
		}

		[DataMember()]
		public Guid LogTypeId
		{
			get{return _LogTypeId;}
			set{_LogTypeId = value;}
		}

		[DataMember()]
		public Guid NxPracticeId
		{
			get{return _NxPracticeId;}
			set{_NxPracticeId = value;}
		}

		[DataMember()]
		public string NoteValue
		{
			get{return _NoteValue;}
			set{_NoteValue = value;}
		}
		[DataMember()]
		public Guid EnterpriseId
		{
			get{return _EnterpriseId;}
			set{_EnterpriseId = value;}
		}

		[DataMember()]
		public Guid ObjectId
		{
			get{return _ObjectId;}
			set{_ObjectId = value;}
		}

		[DataMember()]
		public Guid ProviderId
		{
			get{return _ProviderId;}
			set{_ProviderId = value;}
		}				
		#endregion

		#region Implementation of IExtensibleDataObject
		private System.Runtime.Serialization.ExtensionDataObject extensionData;
		public System.Runtime.Serialization.ExtensionDataObject ExtensionData
		{
			get{return extensionData;}
			set{extensionData = value;}
		}		
		#endregion
}
}
