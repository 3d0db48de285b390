/*
 * Data contract for one appointment cancel reason: an id and its text, each a DataMember paired
 * with a Column name, plus an ExtensionData slot.
 */
#region NameSpaces  
using System;
using System.Runtime.Serialization;    
using GalraNo.iFX.Data.Entity;
#endregion

namespace GalraNo.PatientPortal.Contract.Appointments
{
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public class AppointmentCancelReasons
	{
		#region Fields
		/// <summary>
		/// A Guid field cannot be null, so an id that was never set or never sent reads as
		/// Guid.Empty.
		/// </summary>
		private Guid _ReasonId;

		private string _Reason;
		#endregion

		[DataMember()]
		[Column("reason_id")]
		public Guid ReasonId
		{
			get
			{
				return _ReasonId;
			}
			set
			{
				_ReasonId = value;
			}
		}

		[DataMember()]
		[Column("reason")]
		public string Reason
		{
			get
			{
				return _Reason;
			}
			set
			{
				_Reason = value;
			}
		}
		#region Extended Properties
			
		#region Extension Data

		private System.Runtime.Serialization.ExtensionDataObject extensionData;

		public System.Runtime.Serialization.ExtensionDataObject ExtensionData
		{
			get
			{
				return extensionData;
			}
			set
			{
				extensionData = value;
			}
		}
		#endregion
		#endregion
}
}
