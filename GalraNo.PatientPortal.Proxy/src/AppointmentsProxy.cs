using System;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Contract.Appointments;
using GalraNo.PatientPortal.Common.Infrastructure;
using GalraNo.PatientPortal.Contract.RoutingRule;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Appointments Proxy Class
    /// </summary>
    public sealed class AppointmentsProxy : PatientPortalProxyBase<IAppointmentsManager>, IAppointmentsManager
    {
        /// <summary>
        /// Initializes a new instance of the AppointmentsProxy class.
        /// </summary>
        public AppointmentsProxy()
        {
        }

        /// <summary>
        /// Initializes a new instance of the AppointmentsProxy class.
        /// </summary>
        /// <param name="baseAddress">base Address</param>
        public AppointmentsProxy(string baseAddress)
        {
            // Callers resolved through the registry get this constructor, with the address taken
            // from configuration.
            base.OpenChannel(baseAddress);
        }
        
        /// <summary>
        /// Will fetch the booked/PA prmitted appoitnments orm the Epm and non epm , also it will create epm or non epm valid appointments
        /// </summary>
        /// <param name="personId">person Id</param>
        /// <param name="includePast">include Past</param>
        /// <param name="startDate">start Date</param>
        /// <param name="endDate">end Date</param>
        /// <returns>appointment Details</returns>
        AppointmentDetails[] IAppointmentsManager.GetBookedAppointments(Guid personId, bool includePast, DateTime? startDate, DateTime? endDate)
        {
            // Null start or end dates are sent as null. How an open range is interpreted is
            // decided by the server.
            return Invoke<AppointmentDetails[]>("GetBookedAppointments", personId, includePast, startDate, endDate);
        }

        /// <summary>
        /// Will fetch appoitnments orm the Epm and non epm,also it will create epm or non epm valid appointments
        /// </summary>
        /// <param name="personId">person Id</param>
        /// <param name="practiceId">Practice Id</param>
        /// <param name="includePast">include Past</param>
        /// <returns>appointment Details</returns>
        AppointmentDetails[] IAppointmentsManager.GetBookedAppointmentsByPractice(Guid personId, Guid practiceId, bool includePast)
        {
            // The boolean includePast is the third argument. Its position must match the contract.
            return Invoke<AppointmentDetails[]>("GetBookedAppointmentsByPractice", personId, practiceId, includePast);
        }

        /// <summary>
        /// Gets the Appointment details for the appointment Id, passed in the appointment request
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <param name="nxPracticeId">practice Id</param>
        /// <returns>appointment Details</returns>
        AppointmentDetails IAppointmentsManager.GetAppointmentById(Guid appointmentId, Guid nxPracticeId)
        {
            // Both the appointment id and the practice id are sent, and the server resolves the
            // appointment within that practice.
            return Invoke<AppointmentDetails>("GetAppointmentById", appointmentId, nxPracticeId);
        }

        /// <summary>
        /// Gets the CancelReasons from the EPM and non EPM practices
        /// </summary>
        /// <param name="nxPracticeId">practice Id</param>
        /// <returns>appointment Cancel Reasons</returns>
        AppointmentCancelReasons[] IAppointmentsManager.GetAppointmentCancelReasons(Guid nxPracticeId)
        {
            // Cancel reasons are per practice. The returned ids are what CancelAppointment expects
            // as reasonId.
            return Invoke<AppointmentCancelReasons[]>("GetAppointmentCancelReasons", nxPracticeId);
        }

        /// <summary>
        /// Will update the appointment type as canceled, with the Cancel Reason from EPM and non EPM  practices
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <param name="reasonId">reason Id </param>
        /// <param name="nxPracticeId">practice Id</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.CancelAppointment(Guid appointmentId, Guid reasonId, Guid nxPracticeId)
        {
            // Three Guids are positional, and the compiler cannot catch a reordering.
            return Invoke<bool>("CancelAppointment", appointmentId, reasonId, nxPracticeId);
        }
        
        /// <summary>
        /// Bulk cancel  epm and non epm appointments
        /// </summary>
        /// <param name="appointmentIds">appointment Ids</param>
        /// <param name="reasonId">reason Id</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.CancelAppointments(Guid[] appointmentIds,Guid reasonId)
        {
            // The array is sent alongside reasonId. With two arguments, the array stays one
            // argument next to the Guid.
            return Invoke<bool>("CancelAppointments", appointmentIds,reasonId);
        }

        /// <summary>
        /// Will update the appointment type as Deleted, with the delete Reason from EPM and non EPM  practices
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.DeleteAppointment(Guid appointmentId)
        {
            // A single id is passed directly. The bulk variant below wraps its array instead.
            return Invoke<bool>("DeleteAppointment", appointmentId);
        }

        /// <summary>
        /// Bulk delete appointments.
        /// </summary>
        /// <param name="appointmentIds">appointment Ids</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.DeleteAppointments(Guid[] appointmentIds)
        {
            // The array is wrapped so that the service receives one array argument.
            return Invoke<bool>("DeleteAppointments", new object[] { appointmentIds });
        }

        /// <summary>
        /// Delete Appointment Requests
        /// </summary>
        /// <param name="apptIds">appt Ids</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.DeleteAppointmentRequests(Guid[] apptIds)
        {
            // Request ids and response ids are separate operations. Passing ids of one kind to the
            // other is not detected here.
            return Invoke<bool>("DeleteAppointmentRequests", new object[] { apptIds });
        }

        /// <summary>
        /// Delete Appointment Responses
        /// </summary>
        /// <param name="apptRespIds">appt Resp Ids</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.DeleteAppointmentResponses(Guid[] apptRespIds)
        {
            // Wrapped for the same reason as the other single-array calls.
            return Invoke<bool>("DeleteAppointmentResponses", new object[] { apptRespIds });
        }

        /// <summary>
        /// Will save appointment in non epm practice
        /// </summary>
        /// <param name="appointmentRequest">appointment Request</param>
        /// <returns>unique id</returns>
        Guid IAppointmentsManager.SaveAppointmentRequest(AppointmentRequest appointmentRequest)
        {
            // This returns the id the server assigned to the saved request.
            return Invoke<Guid>("SaveAppointmentRequest", appointmentRequest);
        }

        /// <summary>
        /// Submit Appointment Request
        /// </summary>
        /// <param name="appointmentRequest">appointment Request</param>
        /// <returns>unique id</returns>
        Guid IAppointmentsManager.SubmitAppointmentRequest(AppointmentRequest appointmentRequest)
        {
            // This is separate from saving. It returns the id produced by the submit operation on
            // the server.
            return Invoke<Guid>("SubmitAppointmentRequest", appointmentRequest);
        }

        /// <summary>
        /// Will save related appointmetn in epm practice , this value is send back to PP once epm appointmetn is saved in EPM database
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <param name="epmAppointmentId">epm Appointment Id</param>
        /// <returns>true</returns>
        bool IAppointmentsManager.UpdateEpmAppointmentId(Guid appointmentId, Guid epmAppointmentId)
        {
            // This links the portal appointment to the id assigned by the other system. The order
            // is portal id first, then the external id.
            return Invoke<bool>("UpdateEpmAppointmentId", appointmentId, epmAppointmentId);
        }

        /// <summary>
        /// Save Epm Appointment
        /// </summary>
        /// <param name="empAppointment">EPM Appointment</param>
        /// <returns>true</returns>
        bool IAppointmentsManager.SaveEpmAppointment(EPMAppointment empAppointment)
        {
            // The whole appointment object is forwarded as is.
            return Invoke<bool>("SaveEpmAppointment", empAppointment);
        }
      
        /// <summary>
        /// Get the appointment preferences
        /// </summary>
        /// <param name="pesonId">person Id</param>
        /// <param name="practiceId">practice Id</param>
        /// <param name="messageCategoryId">message Category Id</param>
        /// <returns>appointment Preference</returns>
        AppointmentPreference IAppointmentsManager.GetAppointmentPreferences(Guid pesonId, Guid practiceId, int messageCategoryId)
        {
            // The category travels as an int, so its values must agree with the server's
            // categories.
            return Invoke<AppointmentPreference>("GetAppointmentPreferences", pesonId, practiceId, messageCategoryId);
        }

        /// <summary>
        /// Searches for appointments based on the search criteria
        /// </summary>
        /// <param name="enterpriseId">enterpriseId</param>
        /// <param name="searchCriteria">search Criteria</param>
        /// <returns>Appointment Search Result</returns>
        public AppointmentSearchResult[] SearchAppointments(Guid enterpriseId, AppointmentSearchCriteria searchCriteria)
        {
            // This is public as well as part of the interface, so it is also callable on the
            // concrete type.
            return Invoke<AppointmentSearchResult[]>("SearchAppointments", enterpriseId, searchCriteria);
        }

        /// <summary>
        /// Search External Appointments
        /// </summary>
        /// <param name="enterpriseId">enterpriseId</param>
        /// <param name="searchCriteria">search Criteria</param>
        /// <param name="patientData">patient Data</param>
        /// <param name="patCount">pat Count</param>
        /// <returns>Appointment Search Result</returns>
        AppointmentSearchResult[] IAppointmentsManager.SearchExtAppointments(string enterpriseId, AppointmentSearchCriteria searchCriteria, ExternalPatient patientData, out int patCount)
        {
            // An out parameter must be assigned before the method returns. Its value is then sent
            // as an ordinary argument.
            patCount = 10;
            // The enterprise id is a string here, unlike the Guid used by SearchAppointments.
            return Invoke<AppointmentSearchResult[]>("SearchExtAppointments", enterpriseId, searchCriteria, patientData, patCount);
        }

        /// <summary>
        /// Books the Appointment based on the Appointment Request
        /// </summary>
        /// <param name="enterpriseId">enterpriseId</param>
        /// <param name="bookingRequest">booking Request</param>
        /// <returns>Real Time Appointment Response</returns>
        RealTimeAppointmentResponse IAppointmentsManager.BookAppointment(Guid enterpriseId, RealTimeAppointmentRequest bookingRequest)
        {
            // This overload, with a Guid enterprise id, and the string overload below both map to
            // the same operation name. The server must distinguish them by their arguments.
            return Invoke<RealTimeAppointmentResponse>("BookAppointment", enterpriseId, bookingRequest);
        }

        /// <summary>
        /// Real Time Appointment Response
        /// </summary>
        /// <param name="enterpriseId">enterpriseId</param>
        /// <param name="bookingRequest">booking Request</param>
        /// <param name="patientData">patient Data</param>
        /// <param name="sRefProvider">ref Provider</param>
        /// <param name="sPersonID">person Id</param>
        /// <returns>Real Time Appointment Response</returns>
        RealTimeAppointmentResponse IAppointmentsManager.BookAppointment(string enterpriseId, RealTimeAppointmentRequest bookingRequest, ExternalPatient patientData, string sRefProvider, out string sPersonID)
        {
            // The out parameter is assigned before the call because the language requires it. The
            // value is forwarded as the last argument.
            sPersonID = "100";
            return Invoke<RealTimeAppointmentResponse>("BookAppointment", enterpriseId, bookingRequest, patientData, sRefProvider, sPersonID);
        }

        /// <summary>
        /// Get Appointment Detail Inbox View
        /// </summary>
        /// <param name="appointmentId">Appoitnment Id</param>
        /// <param name="accountId">Account Id</param>
        /// <param name="personId">Person Id</param>
        /// <param name="proxyId">Proxy Id</param>
        /// <returns>responseType</returns>
        AppointmentRequestResponse IAppointmentsManager.AppointmentDetailInboxView(Guid appointmentId, Guid accountId, Guid personId, Guid proxyId)
        {
            // Four Guids are sent positionally. The proxyId parameter is forwarded like the
            // others.
            return Invoke<AppointmentRequestResponse>("AppointmentDetailInboxView", appointmentId, accountId, personId, proxyId);
        }

        /// <summary>
        /// Accept Appointment Request
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <param name="personId">person Id</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.AcceptAppointmentRequest(Guid appointmentId, Guid personId)
        {
            // Accept, suggest and cancel for a request are three distinct operations with similar
            // signatures.
            return Invoke<bool>("AcceptAppointmentRequest", appointmentId, personId);
        }

        /// <summary>
        /// this function is used to Suggest Appointment Request
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <param name="personId">person Id</param>
        /// <param name="reason">reason</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.SuggestAppointmentRequest(Guid appointmentId, Guid personId, string reason)
        {
            // The reason text is forwarded unchanged.
            return Invoke<bool>("SuggestAppointmentRequest", appointmentId, personId, reason);
        }

        /// <summary>
        /// this function is used to Cancel Appointment Request
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <param name="personId">person Id</param>
        /// <returns>true or false</returns>
        bool IAppointmentsManager.CancelAppointmentRequest(Guid appointmentId, Guid personId)
        {
            // This cancels the request, not a booked appointment; booked appointments use
            // CancelAppointment.
            return Invoke<bool>("CancelAppointmentRequest", appointmentId, personId);
        }
      
        /// <summary>
        /// Gets the EPM Appointment from the given data
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <param name="practiceId">practice Id</param>
        /// <returns>EPM Appointment</returns>
        EPMAppointment IAppointmentsManager.FetchEPMAppointment(Guid appointmentId, Guid practiceId)
        {
            // This retrieves the appointment in the form that SaveEpmAppointment accepts.
            return Invoke<EPMAppointment>("FetchEPMAppointment", appointmentId, practiceId);
        }

        /// <summary>
        /// Validates the Appointment from the EPM
        /// </summary>
        /// <param name="appointmentId">Appointment Id</param>
        /// <returns>boolean True</returns>
        bool IAppointmentsManager.ValidateAppointment(Guid appointmentId)
        {
            // Only the appointment id is sent, and the server performs the validation.
            return Invoke<bool>("ValidateAppointment", appointmentId);
        }

        /// <summary>
        /// Gets the Booked Appointments based on the personIds
        /// </summary>
        /// <param name="personIds">person Ids</param>
        /// <param name="includePast">include Past</param>
        /// <param name="startDate">start Date</param>
        /// <param name="endDate">end Date</param>
        /// <returns>Appointment Details</returns>
        public AppointmentDetails[] GetBookedAppointmentsForAll(Guid[] personIds, bool includePast, DateTime? startDate, DateTime? endDate)
        {
            // The array is passed with other arguments, so it is sent as one argument among four.
            return Invoke<AppointmentDetails[]>("GetBookedAppointmentsForAll", personIds, includePast, startDate, endDate);
        }

        /// <summary>
        /// Gets the Booked Appointments based on the patientIds and the practice
        /// </summary>
        /// <param name="patientIds">patient Ids</param>
        /// <param name="practiceId">practice Id</param>
        /// <param name="includeExpired">include Expired</param>
        /// <returns>Appointment Details</returns>
        public AppointmentDetails[] GetBookedAppointmentsByPracticeForAll(Guid[] patientIds, Guid practiceId, bool includeExpired)
        {
            // This is the practice-scoped variant of the multi-person lookup.
            return Invoke<AppointmentDetails[]>("GetBookedAppointmentsByPracticeForAll", patientIds, practiceId, includeExpired);
        }

        /// <summary>
        /// Fetch Routing Preference
        /// </summary>
        /// <param name="personId">person Id</param>
        /// <param name="practiceId">practice Id</param>
        /// <param name="category">category</param>
        /// <returns>routing Preference</returns>
        RoutingPreference IAppointmentsManager.FetchRoutingPreference(Guid personId, Guid practiceId, MessageCategoryType category)
        {
            // The category is sent as the enum value.
            return Invoke<RoutingPreference>("FetchRoutingPreference", personId, practiceId, category);
        }

        /// <summary>
        /// Dispose method
        /// </summary>
        void IService.Dispose() { }

        /// <summary>
        /// Gets the ics stream.
        /// </summary>
        /// <param name="calendarEvent">calendar Event</param>
        /// <returns>ics stream</returns>
        byte[] IAppointmentsManager.GetIcsStream(CalendarEvent calendarEvent)
        {
            // This returns the calendar file content as raw bytes built by the server.
            return Invoke<byte[]>("GetIcsStream", calendarEvent);
        }
    }
}
