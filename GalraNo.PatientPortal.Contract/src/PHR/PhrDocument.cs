/*
 * Sealed data contract holding one PHR document: its Guid id, its creation timestamp and its raw
 * content bytes. Each property is tied to a column name, and ExtensionData keeps unknown elements.
 */
using System;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.iFX.Generator;

namespace GalraNo.PatientPortal.Contract.PHR 
{	
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public sealed class PhrDocument : IExtensibleDataObject
	{
		#region Fields
		
		private Guid _DocumentId;

		private DateTime _DocumentDate;

		private byte[] _DocumentData;
		#endregion

		#region Properties
		[DataMember()]
		[Column("document_id")]
		public Guid DocumentId
		{
			get{return _DocumentId;}
			set{_DocumentId = value;}
		}

		[DataMember()]
		[Column("create_timestamp")]
		public DateTime DocumentDate
		{
			get{return _DocumentDate;}
			set{_DocumentDate = value;}
		}

		/// <summary>
		/// DataContractSerializer writes the byte array as base64 text. The getter returns the
		/// stored array itself, so edits made through it change this object, and null means no
		/// content was set.
		/// </summary>
		[DataMember()]
		[Column("content")]
		public byte[] DocumentData
		{
			get{return _DocumentData;}
			set{_DocumentData = value;}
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
