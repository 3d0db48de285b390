using System.Runtime.Serialization;
using GalraNo.PatientPortal.Contract.Appointments;
using GalraNo.PatientPortal.Contract.Communication;
using GalraNo.PatientPortal.Contract.Alert;

namespace GalraNo.PatientPortal.Contract.Dashboard
{
	/// <summary>
	/// Dashboard details
	/// </summary>
	[DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
	public class DashboardDetails
	{
		#region -- Public Properties --

		/// <summary>
		/// Appointmentss
		/// </summary>
		[DataMember]
		public AppointmentDetails[] Appointments {get; set;}


		/// <summary>
		/// Inbox Items
		/// </summary>
		[DataMember]
		public Inbox[] InboxItems {get; set;}

		/// <summary>
		/// Reminders
		/// </summary>
		[DataMember]
		public AlertDetail[] Reminders { get; set; }

		#endregion
	}
}
