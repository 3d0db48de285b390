/*
 * Service-facing appointment contract over WCF: booked-appointment reads, cancel and delete, the
 * request workflow, search and real-time booking. It takes person or patient ids and no securable
 * ids, unlike IAppointmentsDataAccess. Only methods marked [OperationContract] become service
 * operations, and each needs a unique operation name.
 */
using System;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.RoutingRule;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Appointments
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IAppointmentsManager : IService
	{
		[OperationContract] AppointmentDetails[] GetBookedAppointments(Guid personId, bool includePast, DateTime? startDate, DateTime? endDate);
		[OperationContract] AppointmentDetails[] GetBookedAppointmentsForAll(Guid[] personIds, bool includePast, DateTime? startDate, DateTime? endDate);
		[OperationContract] AppointmentDetails[] GetBookedAppointmentsByPractice(Guid patientId, Guid practiceId, bool includeExpired);
		[OperationContract] AppointmentDetails[] GetBookedAppointmentsByPracticeForAll(Guid[] patientIds, Guid practiceId, bool includeExpired);
		[OperationContract] AppointmentDetails GetAppointmentById(Guid appointmentId, Guid nxPracticeId);
		[OperationContract] AppointmentCancelReasons[] GetAppointmentCancelReasons(Guid nxPracticeId);
        /// <summary>
        /// Unlike the data-access cancel, this takes an appointment id plus a practice id. The
        /// batch form below has no practice id.
        /// </summary>
        [OperationContract] bool CancelAppointment(Guid appointmentId, Guid reasonId, Guid nxPracticeId);
        [OperationContract] bool CancelAppointments(Guid[] appointmentIds, Guid reasonId);
		[OperationContract] bool DeleteAppointment(Guid appointmentId);
		[OperationContract] bool DeleteAppointments(Guid[] appointmentIds);
		[OperationContract] bool DeleteAppointmentRequests(Guid[] apptIds);
		[OperationContract] bool DeleteAppointmentResponses(Guid[] apptRespIds);
		[OperationContract] bool UpdateEpmAppointmentId(Guid appointmentId, Guid epmAppointmentId);
		[OperationContract] bool SaveEpmAppointment(EPMAppointment empAppointment);
		[OperationContract] Guid SaveAppointmentRequest(AppointmentRequest appointment);
		/// <summary>
		/// SubmitAppointmentRequest has no data-access counterpart. Both it and
		/// SaveAppointmentRequest take the same AppointmentRequest and return a Guid.
		/// </summary>
		[OperationContract] Guid SubmitAppointmentRequest(AppointmentRequest appointment);
		[OperationContract] AppointmentPreference GetAppointmentPreferences(Guid pesonId, Guid practiceId, int messageCategoryId);
		/// <summary>
		/// Takes account, person and proxy ids, while the data-access version takes only the
		/// appointment id.
		/// </summary>
		[OperationContract] AppointmentRequestResponse AppointmentDetailInboxView(Guid appointmentId, Guid accountId, Guid personId, Guid proxyId);
		/// <summary>
		/// Accept, cancel and suggest take only ids, plus a reason string for suggest. The
		/// data-access accept and cancel need a full AppointmentRequestResponse.
		/// </summary>
		[OperationContract] bool AcceptAppointmentRequest(Guid appointmentId, Guid personId);
		[OperationContract] bool CancelAppointmentRequest(Guid appointmentId, Guid personId);
        [OperationContract] bool SuggestAppointmentRequest(Guid appointmentId, Guid personId, string reason);
		[OperationContract] EPMAppointment FetchEPMAppointment(Guid appointmentId, Guid practiceId);
		[OperationContract] AppointmentSearchResult[] SearchAppointments(Guid enterpriseId, AppointmentSearchCriteria searchCriteria);
        /// <summary>
        /// enterpriseId is a string here but a Guid in SearchAppointments. patCount is an out
        /// parameter, which WCF returns inside the reply message alongside the result array.
        /// </summary>
        [OperationContract] AppointmentSearchResult[] SearchExtAppointments(string enterpriseId, AppointmentSearchCriteria searchCriteria, ExternalPatient patientData, out int patCount);
		[OperationContract] RealTimeAppointmentResponse BookAppointment(Guid enterpriseId, RealTimeAppointmentRequest bookingRequest);
	    /// <summary>
	    /// WCF needs a distinct operation name for each overload, so this overload is published as
	    /// UnauthenticatedBookAppointment. Renaming it changes the action clients call. sPersonID
	    /// comes back as an out value in the reply.
	    /// </summary>
	    [OperationContract(Name = "UnauthenticatedBookAppointment")]
        RealTimeAppointmentResponse BookAppointment(string enterpriseId, RealTimeAppointmentRequest bookingRequest, ExternalPatient patientData, string sRefProvider, out string sPersonID);
		[OperationContract] bool ValidateAppointment(Guid appointmentId);
        /// <summary>
        /// Takes a MessageCategoryType, unlike ICommunicationManager.FetchRoutingPreference, which
        /// takes only person and practice ids.
        /// </summary>
        [OperationContract]
        RoutingRule.RoutingPreference FetchRoutingPreference(Guid personId, Guid practiceId, MessageCategoryType category);
        /// <summary>
        /// Same signature as IAppointmentsEngine.GetIcsStream. The byte array is returned whole in
        /// a single reply.
        /// </summary>
        [OperationContract] byte[] GetIcsStream(CalendarEvent calendarEvent);
	}
}
