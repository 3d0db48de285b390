using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Communication
{
	/// <summary>
	/// MailCount
	/// </summary>
	[DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
	public class MailCount : IExtensibleDataObject
	{

		#region -- Public Properties --
		/// <summary>
		/// Extension Data
		/// </summary>
		public ExtensionDataObject ExtensionData {get; set;}

		/// <summary>
		/// Practice Id
		/// </summary>
		[DataMember, Column("practice_id")]
		public Guid PracticeId {get; set;}

		/// <summary>
		/// Count
		/// </summary>
		[DataMember, Column("count")]
		public int Count {get; set;}

		#endregion
	}
}
