using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Runtime.Serialization;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Practice;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>
    /// What the portal asks the practice's schedule for: open times of the practice (NXPracticeId) between
    /// two dates (yyyyMMdd) and, where given, two times of day (HHmm), at one location, with one resource,
    /// for one event. ResultsLimit 0 asks for all.
    /// </summary>
    [DataContract]
    public class AppointmentSearchCriteria
    {
        [DataMember]
        public string NXPracticeId { get; set; }
        [DataMember]
        public string LocationId { get; set; }
        [DataMember]
        public string ResourceId { get; set; }
        [DataMember]
        public string EventId { get; set; }
        [DataMember]
        public string StartDate { get; set; }
        [DataMember]
        public string EndDate { get; set; }
        [DataMember]
        public string StartTime { get; set; }
        [DataMember]
        public string EndTime { get; set; }
        [DataMember]
        public int ResultsLimit { get; set; }
    }

    /// <summary>One open time: its date (yyyyMMdd), begin and end times (HHmm), resource and location.</summary>
    [DataContract]
    public class AppointmentSearchResult
    {
        [DataMember]
        public string StartDate { get; set; }
        [DataMember]
        public string BeginTime { get; set; }
        [DataMember]
        public string EndTime { get; set; }
        [DataMember]
        public string ResourceId { get; set; }
        [DataMember]
        public string Resource { get; set; }
        [DataMember]
        public string LocationId { get; set; }
        [DataMember]
        public string Location { get; set; }
    }

    /// <summary>An open time (resource, location, date, begin time) a person asks to be booked into.</summary>
    [DataContract]
    public class AppointmentBookingRequest
    {
        [DataMember]
        public string NXPracticeId { get; set; }
        [DataMember]
        public string PersonId { get; set; }
        [DataMember]
        public string EventId { get; set; }
        [DataMember]
        public string LocationId { get; set; }
        [DataMember]
        public string ResourceId { get; set; }
        [DataMember]
        public string AppointmentDate { get; set; }
        [DataMember]
        public string BeginTime { get; set; }
        [DataMember]
        public string Reason { get; set; }
    }

    /// <summary>The outcome of a booking: the appointment made (EPM ids) or why none was.</summary>
    [DataContract]
    public class AppointmentBookingResponse
    {
        public enum ResultCodeValue
        {
            Success = 0,
            AppointmentConflict = -6,
            DataSourceCommunicationFailure = -7
        }

        [DataMember]
        public string EPMAppointmentId { get; set; }
        [DataMember]
        public string EPMEnterpriseId { get; set; }
        [DataMember]
        public string EPMPracticeId { get; set; }
        [DataMember]
        public GalraNo.GaldaRel.Appointments.EPMAppointment BookedAppointment { get; set; }
        [DataMember]
        public ResultCodeValue ResultCode { get; set; }
        [DataMember]
        public string ResultMessage { get; set; }
        [DataMember]
        public string UserFriendlyMsg { get; set; }
    }

    /// <summary>A patient the portal knows only by these details (no person id yet).</summary>
    [DataContract]
    public class ExtPatient
    {
        [DataMember]
        public string Firstname { get; set; }
        [DataMember]
        public string Lastname { get; set; }
        /// <summary>yyyyMMdd.</summary>
        [DataMember]
        public string DOB { get; set; }
        [DataMember]
        public string Phone { get; set; }
    }

    /// <summary>A postal address.</summary>
    [DataContract]
    public partial class BaseLocation
    {
        [DataMember]
        [GalraNo.GaldaRel.Attributes.MaxLength(255)]
        public string AddressLine1 { get; set; }
        [DataMember]
        [GalraNo.GaldaRel.Attributes.MaxLength(255)]
        public string AddressLine2 { get; set; }
        [DataMember]
        [GalraNo.GaldaRel.Attributes.MaxLength(100)]
        public string City { get; set; }
        [DataMember]
        [GalraNo.GaldaRel.Attributes.MaxLength(40)]
        public string State { get; set; }
        [DataMember]
        [GalraNo.GaldaRel.Attributes.MaxLength(20)]
        public string Zip { get; set; }
    }
}

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// Base of the schedule's data layers: a connection to the data source the configuration provider
    /// names for the session's environment.
    /// </summary>
    public abstract class EPMScheduleDataLayerBase
    {
        protected readonly ISession Session;
        protected readonly IConfigurationProvider ConfigurationProvider;
        protected readonly ISessionProvider SessionState;

        protected EPMScheduleDataLayerBase(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
        {
            Session = session;
            ConfigurationProvider = configProvider;
            SessionState = sessionState;
        }

        protected ClientDatabaseConnection Connect()
        {
            return new ClientDatabaseConnection(ConfigurationProvider.ConnectionInformation(Session == null ? null : Session.Environment));
        }

        protected static string Field(IDataReader reader, int index)
        {
            return reader.IsDBNull(index) ? string.Empty : Convert.ToString(reader.GetValue(index)).Trim();
        }
    }

    /// <summary>Open times of a practice's schedule (table appointment_slots: a slot is open while it has no appt_id).</summary>
    public class AppointmentSearchData : EPMScheduleDataLayerBase
    {
        public AppointmentSearchData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        /// <summary>The open times the criteria ask for, by date, time and resource; at most ResultsLimit of them where it is above 0.</summary>
        public AppointmentSearchResult[] GetSearchResults(AppointmentSearchCriteria criteria)
        {
            StringBuilder sql = new StringBuilder(
                "SELECT slot_date, begintime, endtime, resource_id, resource_name, location_id, location_name FROM appointment_slots " +
                "WHERE nx_practice_id = @nx_practice_id AND appt_id IS NULL");
            List<SmartParam> parms = new List<SmartParam>();
            parms.Add(new SmartParam("@nx_practice_id", criteria.NXPracticeId ?? string.Empty));
            AddCondition(sql, parms, "location_id = @location_id", "@location_id", criteria.LocationId);
            AddCondition(sql, parms, "resource_id = @resource_id", "@resource_id", criteria.ResourceId);
            AddCondition(sql, parms, "(event_id = @event_id OR event_id IS NULL)", "@event_id", criteria.EventId);
            AddCondition(sql, parms, "slot_date >= @start_date", "@start_date", criteria.StartDate);
            AddCondition(sql, parms, "slot_date <= @end_date", "@end_date", criteria.EndDate);
            AddCondition(sql, parms, "begintime >= @start_time", "@start_time", criteria.StartTime);
            AddCondition(sql, parms, "begintime < @end_time", "@end_time", criteria.EndTime);
            sql.Append(" ORDER BY slot_date, begintime, resource_name");

            List<AppointmentSearchResult> results = new List<AppointmentSearchResult>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query(sql.ToString(), CommandBehavior.Default, parms.ToArray()))
            {
                while ((criteria.ResultsLimit <= 0 || results.Count < criteria.ResultsLimit) && reader.Read())
                {
                    AppointmentSearchResult result = new AppointmentSearchResult();
                    result.StartDate = Field(reader, 0);
                    result.BeginTime = Field(reader, 1);
                    result.EndTime = Field(reader, 2);
                    result.ResourceId = Field(reader, 3);
                    result.Resource = Field(reader, 4);
                    result.LocationId = Field(reader, 5);
                    result.Location = Field(reader, 6);
                    results.Add(result);
                }
            }
            return results.ToArray();
        }

        /// <summary>
        /// The open times the criteria ask for, for a patient known only by its details: patCount is the
        /// number of persons with the patient's name and date of birth.
        /// </summary>
        public AppointmentSearchResult[] GetExtSearchResults(AppointmentSearchCriteria criteria, ExtPatient patient, ref int patCount)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                patCount = (int)cdb.ExecuteScalar("SELECT COUNT(*) FROM person WHERE first_name = @first_name AND last_name = @last_name AND date_of_birth = @dob",
                    new SmartParam("@first_name", patient.Firstname ?? string.Empty),
                    new SmartParam("@last_name", patient.Lastname ?? string.Empty),
                    new SmartParam("@dob", patient.DOB ?? string.Empty));
            }
            return GetSearchResults(criteria);
        }

        private static void AddCondition(StringBuilder sql, List<SmartParam> parms, string condition, string name, string value)
        {
            if (string.IsNullOrEmpty(value))
                return;
            sql.Append(" AND ").Append(condition);
            parms.Add(new SmartParam(name, value));
        }
    }

    /// <summary>
    /// Books a person into an open time: the slot gets the new appointment's id and the appointment is
    /// added to the practice's appointments (table nx_appointment), in one transaction; a time no longer open books nothing.
    /// </summary>
    public class AppointmentBookingData : EPMScheduleDataLayerBase
    {
        public AppointmentBookingData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        public AppointmentBookingResponse BookEPMAppointment(AppointmentBookingRequest request)
        {
            using (ClientDatabaseConnection cdb = Connect())
                return Book(cdb, request, request.PersonId, request.EventId, null);
        }

        /// <summary>Books the person with the patient's name and date of birth, who is added to the practice where there is none.</summary>
        public AppointmentBookingResponse BookEPMAppointment(AppointmentBookingRequest request, ExtPatient patient, string refProvider, ref string personId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                personId = FindOrCreatePerson(cdb, request, patient, null);
                return Book(cdb, request, personId, request.EventId, refProvider);
            }
        }

        /// <summary>As above, for an event of the caller's; a person added gets the address.</summary>
        public AppointmentBookingResponse BookEPMAppointment(AppointmentBookingRequest request, ExtPatient patient, BaseLocation baseLocation, string eventId, ref string personId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                personId = FindOrCreatePerson(cdb, request, patient, baseLocation);
                return Book(cdb, request, personId, eventId, null);
            }
        }

        private static string FindOrCreatePerson(ClientDatabaseConnection cdb, AppointmentBookingRequest request, ExtPatient patient, BaseLocation address)
        {
            NextMDPatient person = new NextMDPatient();
            if (person.FindByNameAndBirthDate(cdb, patient.Firstname, patient.Lastname, patient.DOB))
                return person.PersonId;
            person.FirstName = patient.Firstname;
            person.LastName = patient.Lastname;
            person.DateOfBirth = patient.DOB;
            person.Create(cdb, request.NXPracticeId, patient.Phone, null);
            if (address != null)
                cdb.ExecuteNonQuery("UPDATE person SET address_line_1 = @address_line_1, address_line_2 = @address_line_2, city = @city, state = @state, zip = @zip WHERE person_id = @person_id",
                    new SmartParam("@address_line_1", address.AddressLine1 ?? string.Empty),
                    new SmartParam("@address_line_2", address.AddressLine2 ?? string.Empty),
                    new SmartParam("@city", address.City ?? string.Empty),
                    new SmartParam("@state", address.State ?? string.Empty),
                    new SmartParam("@zip", address.Zip ?? string.Empty),
                    new SmartParam("@person_id", person.PersonId));
            return person.PersonId;
        }

        private static AppointmentBookingResponse Book(ClientDatabaseConnection cdb, AppointmentBookingRequest request, string personId, string eventId, string refProvider)
        {
            AppointmentBookingResponse response = new AppointmentBookingResponse();
            using (IDataReader reader = cdb.Query("SELECT enterprise_id, practice_id FROM portal_practices WHERE nx_practice_id = @nx_practice_id",
                CommandBehavior.Default, new SmartParam("@nx_practice_id", request.NXPracticeId ?? string.Empty)))
            {
                if (!reader.Read())
                    throw new InvalidOperationException("Practice " + request.NXPracticeId + " is not set up for the portal.");
                response.EPMEnterpriseId = Field(reader, 0);
                response.EPMPracticeId = Field(reader, 1);
            }

            string slotId = null, endTime = null, resource = null, location = null;
            using (IDataReader reader = cdb.Query("SELECT slot_id, endtime, resource_name, location_name FROM appointment_slots " +
                "WHERE nx_practice_id = @nx_practice_id AND resource_id = @resource_id AND location_id = @location_id AND slot_date = @slot_date AND begintime = @begintime AND appt_id IS NULL",
                CommandBehavior.Default,
                new SmartParam("@nx_practice_id", request.NXPracticeId ?? string.Empty),
                new SmartParam("@resource_id", request.ResourceId ?? string.Empty),
                new SmartParam("@location_id", request.LocationId ?? string.Empty),
                new SmartParam("@slot_date", request.AppointmentDate ?? string.Empty),
                new SmartParam("@begintime", request.BeginTime ?? string.Empty)))
            {
                if (reader.Read())
                {
                    slotId = Field(reader, 0);
                    endTime = Field(reader, 1);
                    resource = Field(reader, 2);
                    location = Field(reader, 3);
                }
            }

            string apptId = Guid.NewGuid().ToString().ToUpper();
            using (TransactionalBlock tb = new TransactionalBlock(cdb))
            {
                if (slotId == null || cdb.ExecuteNonQuery("UPDATE appointment_slots SET appt_id = @appt_id WHERE slot_id = @slot_id AND appt_id IS NULL",
                    new SmartParam("@appt_id", apptId), new SmartParam("@slot_id", slotId)) != 1)
                {
                    response.ResultCode = AppointmentBookingResponse.ResultCodeValue.AppointmentConflict;
                    response.ResultMessage = "No open time for resource " + request.ResourceId + " at location " + request.LocationId + " on " + request.AppointmentDate + " " + request.BeginTime;
                    response.UserFriendlyMsg = "The requested time is no longer available.";
                    return response;
                }
                cdb.ExecuteNonQuery("INSERT INTO nx_appointment (row_id, nx_practice_id, person_id, appt_date, description, enterprise_id, practice_id, event_id, resource_id, location_id, endtime, ref_provider, cancel_ind) " +
                    "VALUES (@row_id, @nx_practice_id, @person_id, @appt_date, @description, @enterprise_id, @practice_id, @event_id, @resource_id, @location_id, @endtime, @ref_provider, 'N')",
                    new SmartParam("@row_id", apptId),
                    new SmartParam("@nx_practice_id", request.NXPracticeId),
                    new SmartParam("@person_id", personId ?? string.Empty),
                    new SmartParam("@appt_date", DateTime.ParseExact(request.AppointmentDate + request.BeginTime, "yyyyMMddHHmm", CultureInfo.InvariantCulture)),
                    new SmartParam("@description", string.IsNullOrEmpty(request.Reason) ? resource + " @ " + location : request.Reason),
                    new SmartParam("@enterprise_id", response.EPMEnterpriseId),
                    new SmartParam("@practice_id", response.EPMPracticeId),
                    new SmartParam("@event_id", eventId ?? string.Empty),
                    new SmartParam("@resource_id", request.ResourceId),
                    new SmartParam("@location_id", request.LocationId),
                    new SmartParam("@endtime", endTime),
                    new SmartParam("@ref_provider", refProvider ?? string.Empty));
                tb.Complete();
            }
            response.EPMAppointmentId = apptId;
            response.ResultCode = AppointmentBookingResponse.ResultCodeValue.Success;
            response.ResultMessage = string.Empty;
            response.UserFriendlyMsg = string.Empty;
            return response;
        }
    }
}
