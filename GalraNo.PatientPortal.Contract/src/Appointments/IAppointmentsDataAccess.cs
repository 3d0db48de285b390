/*
 * Storage-side appointment operations: reading booked appointments, cancelling or deleting them
 * singly or in batches, saving requests and Epm records, and looking up cancel reasons,
 * preferences and locations. Unlike the manager contract, the booked-appointment reads take three
 * securable ids, so the caller must pass values that the manager methods do not ask for.
 */
using System;
using System.ServiceModel;
namespace GalraNo.PatientPortal.Contract.Appointments
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IAppointmentsDataAccess 
	{
        /// <summary>
        /// Both dates are nullable, so either bound may be omitted. includeExpired is a separate
        /// flag from the date range.
        /// </summary>
        AppointmentDetails[] GetBookedAppointments(Guid nXPatientId, bool includeExpired, Guid securableOwner, Guid securableFullaccess, Guid securableAppointments, DateTime? startDate, DateTime? endDate);
        /// <summary>
        /// Batch form of the previous method: one array of patient ids shares the same flags,
        /// securables and date range.
        /// </summary>
        AppointmentDetails[] GetBookedAppointmentsForAll(Guid[] nXPatientIds, bool includeExpired, Guid securableOwner, Guid securableFullaccess, Guid securableAppointments, DateTime? startDate, DateTime? endDate);
		/// <summary>
		/// The by-practice reads take no date range, only the expired flag.
		/// </summary>
		AppointmentDetails[] GetBookedAppointmentsByPractice(Guid patientId, Guid practiceId, bool includeExpired, Guid securableOwner, Guid securableFullaccess, Guid securableAppointments);
		AppointmentDetails[] GetBookedAppointmentsByPracticeForAll(Guid[] patientIds, Guid practiceId, bool includeExpired, Guid securableOwner, Guid securableFullaccess, Guid securableAppointments);
		AppointmentDetails GetAppointmentById(Guid appointmentId, Guid nxPracticeId);
		AppointmentCancelReasons[] GetAppointmentCancelReasons(Guid nxPracticeId);
		/// <summary>
		/// Cancels by appointment history id rather than appointment id. The batch form takes a
		/// single reason id, so one reason applies to every id in the array.
		/// </summary>
		bool CancelAppointment(Guid apptHistId, Guid reasonId);
        bool CancelAppointments(Guid[] apptHistIds, Guid reasonId);
		bool DeleteAppointment(Guid apptHistId);
		/// <summary>
		/// UpdateEpmAppointmentId only links an appointment id to an Epm id, while
		/// SaveEpmAppointment takes the whole EPMAppointment.
		/// </summary>
		bool UpdateEpmAppointmentId(Guid appointmentId, Guid epmAppointmentId);
		bool SaveEpmAppointment(EPMAppointment empAppointment);
		bool DeleteAppointments(Guid[] apptHistIds);
		bool DeleteAppointmentRequests(Guid[] apptIds);
		bool DeleteAppointmentResponses(Guid[] apptRespIds);
		/// <summary>
		/// Returns a Guid, unlike the other save and update methods here, which return bool.
		/// </summary>
		Guid SaveAppointmentRequest(AppointmentRequest appointment);
		AppointmentPreference GetAppointmentPreferences(Guid pesonId, Guid practiceId, int messageCategoryId);
		Location FetchLocationDetails(Guid nxPracticeId, Guid locationId);
		AppointmentRequestResponse AppointmentDetailInboxView(Guid appointmentId);
		/// <summary>
		/// Accept and cancel take the full AppointmentRequestResponse plus the acting person id,
		/// whereas the manager versions take only ids.
		/// </summary>
		bool AcceptAppointmentRequest(Guid personId, AppointmentRequestResponse appointmentRequestResponse);
		bool CancelAppointmentRequest(Guid personId, AppointmentRequestResponse appointmentRequestResponse);
		EPMAppointment FetchEPMAppointment(Guid appointmentId, Guid practiceId);
        bool ValidateAppointment(Guid appointmentId);
	}
}
