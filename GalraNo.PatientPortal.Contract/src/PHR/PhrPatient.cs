/*
 * Data contract describing a PHR request for a person: the request id, the person's id and name,
 * the request date and a proxy id. Each DataMember is paired with a column name, and ExtensionData
 * lets unknown elements round-trip.
 */
using System;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.iFX.Generator;

namespace GalraNo.PatientPortal.Contract.PHR 
{	
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public class PhrPatient : IExtensibleDataObject
	{
		#region Fields
		private Guid _PhrRequestId;

		private Guid _PersonId;

		private string _PersonName;

		private DateTime _PhrRequestDate;

		/// <summary>
		/// Reads as Guid.Empty when no proxy value was set or sent, because a Guid cannot hold
		/// null.
		/// </summary>
		private Guid _ProxyId;

		#endregion

		#region Properties
		[DataMember()]
		[Column("request_id")]
		public Guid PhrRequestId
		{
			get{return _PhrRequestId;}
			set{_PhrRequestId = value;}
		}

		[DataMember()]
		[Column("person_id")]
		public Guid PersonId
		{
			get{return _PersonId;}
			set{_PersonId = value;}
		}

		[DataMember()]
		[Column("person_name")]
		public string PersonName
		{
			get{return _PersonName;}
			set{_PersonName = value;}
		}

		/// <summary>
		/// The property PhrRequestDate is tied to the column request_date, and when unset it reads
		/// as DateTime.MinValue.
		/// </summary>
		[DataMember()]
		[Column("request_date")]
		public DateTime PhrRequestDate
		{
			get{return _PhrRequestDate;}
			set{_PhrRequestDate = value;}
		}

		[DataMember()]
		[Column("proxy_id")]
		public Guid ProxyId
		{
			get{return _ProxyId;}
			set{_ProxyId = value;}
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
