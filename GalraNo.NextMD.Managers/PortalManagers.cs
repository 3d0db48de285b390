using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using GalraNo.Data;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.GaldaRel;

// Managers of the portal's administration screens, written from their callers (055's models): each
// reads and writes its rows in the session's database (db/260_portal_admin.sql).

namespace GalraNo.GaldaRel.Managers
{
    /// <summary>
    /// Base of the screens' managers: a connection to the session's environment, queries that fill
    /// objects by column name, and saves of objects into their table, column by property.
    /// </summary>
    public abstract class PortalManagerBase : ManagerBase
    {
        protected readonly ValidationErrorsCollection m_ValidationErrors = new ValidationErrorsCollection();

        protected PortalManagerBase()
        { }

        protected PortalManagerBase(ISession session)
            : base(session)
        { }

        protected PortalManagerBase(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        /// <summary>The messages of the last failed save.</summary>
        public ValidationErrorsCollection GetValidationErrors()
        {
            return m_ValidationErrors;
        }

        /// <summary>The session's environment, or this process's database where no configuration is given.</summary>
        protected ClientDatabaseConnection Connect()
        {
            if (ConfigurationProvider == null)
                return new ClientDatabaseConnection();
            OdbcDataSourceEntry entry = ConfigurationProvider.ConnectionInformation(Session == null ? null : Session.Environment);
            if (entry == null)
                return new ClientDatabaseConnection();
            OdbcDataSource dsn = entry as OdbcDataSource ?? new OdbcDataSource(entry.Dsn, entry.Uid, entry.Password);
            return new ClientDatabaseConnection(dsn, entry.IsPortalServerDB, Session == null ? string.Empty : Session.LogTargetName);
        }

        protected T[] Fetch<T>(string sql, params SmartParam[] parms) where T : NGWebObject
        {
            using (ClientDatabaseConnection cdb = Connect())
                return new NGWebArrayList<T>(cdb, sql, parms).ToArray();
        }

        /// <summary>
        /// Inserts or updates each object's row (by row_id) in the table: the base columns and each named
        /// column from the property of that name (underscores and case ignored). A failure is kept in
        /// the validation errors and answered with false.
        /// </summary>
        protected bool SaveRows(string table, string[] columns, IEnumerable<NGWebObject> items, NGWebEntity user)
        {
            m_ValidationErrors.Clear();
            string userId = user != null ? user.Id : (Session == null ? string.Empty : Session.CurrentUserId);
            try
            {
                using (ClientDatabaseConnection cdb = Connect())
                {
                    foreach (NGWebObject item in items)
                    {
                        if (string.IsNullOrEmpty(item.CreatedBy))
                            item.CreatedBy = userId;
                        item.ModifiedBy = userId;
                        item.ModifyTimeStamp = DateTime.Now;
                        List<SmartParam> parms = new List<SmartParam>
                        {
                            new SmartParam("@row_id", item.Id),
                            new SmartParam("@delete_ind", item.DeleteInd),
                            new SmartParam("@created_by", item.CreatedBy),
                            new SmartParam("@create_timestamp", item.CreateTimeStamp),
                            new SmartParam("@modified_by", item.ModifiedBy),
                            new SmartParam("@modify_timestamp", item.ModifyTimeStamp)
                        };
                        foreach (string column in columns)
                            parms.Add(new SmartParam("@" + column, ColumnValue(item, column)));
                        string sql;
                        if (cdb.ExecuteScalar("SELECT COUNT(*) FROM " + table + " WHERE row_id = @row_id", new SmartParam("@row_id", item.Id)) > 0)
                            sql = "UPDATE " + table + " SET delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp"
                                + string.Concat(columns.Select(c => ", " + c + " = @" + c)) + " WHERE row_id = @row_id";
                        else
                            sql = "INSERT INTO " + table + " (row_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp"
                                + string.Concat(columns.Select(c => ", " + c)) + ") VALUES (@row_id, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp"
                                + string.Concat(columns.Select(c => ", @" + c)) + ")";
                        cdb.ExecuteNonQuery(sql, parms.ToArray());
                        item.IsDirty = false;
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                m_ValidationErrors.Add(UtilityFunctions.RecursiveExceptionMessage(ex));
                return false;
            }
        }

        static object ColumnValue(NGWebObject item, string column)
        {
            PropertyInfo prop = item.GetType().GetProperty(column.Replace("_", string.Empty), BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
            object val = prop == null ? null : prop.GetValue(item, null);
            if (val is Enum)
                return Convert.ToInt32(val);
            if (val is bool)
                return (bool)val ? 1 : 0;
            return val ?? DBNull.Value;
        }

        protected static string Like(string criteria)
        {
            return (criteria ?? string.Empty).Replace("*", "%") + "%";
        }
    }

    /// <summary>The routing rules of a practice: the appointment, cancellation and enrollment trees (table nx_routing_rule).</summary>
    public class RoutingRuleManager : PortalManagerBase, IRoutingRuleManager
    {
        internal static readonly string[] Columns = { "name", "parent_id", "node_type", "node_object_id", "nx_practice_id", "practice_id", "description",
            "message_category", "is_realtime", "appointment_request_type", "available_to_enrolled_patients", "available_to_new_enrollment", "instruction_text", "no_reply" };

        public RoutingRuleManager()
        { }

        public RoutingRuleManager(ISession session)
            : base(session)
        { }

        public RoutingRuleManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        /// <summary>The practice's rules whose tree root is of one of the types.</summary>
        GaldaRelRoutingNode[] FetchTrees(string nxPracticeId, params GaldaRelRoutingNodeTypes[] rootTypes)
        {
            GaldaRelRoutingNode[] all = Fetch<GaldaRelRoutingNode>("SELECT * FROM nx_routing_rule WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", nxPracticeId));
            Dictionary<string, GaldaRelRoutingNode> byId = new Dictionary<string, GaldaRelRoutingNode>();
            foreach (GaldaRelRoutingNode n in all)
                byId[n.Id] = n;
            return all.Where(n =>
            {
                GaldaRelRoutingNode root = n;
                int depth = 0;
                while (!string.IsNullOrEmpty(root.ParentId) && byId.ContainsKey(root.ParentId) && depth++ < all.Length)
                    root = byId[root.ParentId];
                return string.IsNullOrEmpty(root.ParentId) && rootTypes.Contains(root.NodeType);
            }).ToArray();
        }

        public GaldaRelRoutingNode[] FetchRoutingRules(string nxPracticeId)
        {
            return FetchTrees(nxPracticeId, GaldaRelRoutingNodeTypes.Top);
        }

        public GaldaRelRoutingNode[] FetchCancelRoutingRules(string nxPracticeId)
        {
            return FetchTrees(nxPracticeId, GaldaRelRoutingNodeTypes.CancelTop, GaldaRelRoutingNodeTypes.CancelFallBack);
        }

        public GaldaRelRoutingNode[] FetchEnrollRoutingRules(string nxPracticeId)
        {
            return FetchTrees(nxPracticeId, GaldaRelRoutingNodeTypes.EnrollTop);
        }

        /// <summary>The appointment rules that route to the user or to one of the user's groups.</summary>
        public GaldaRelRoutingNode[] FetchApptRoutRulesByMembers(string nxPracticeId, string userId, string[] usrGroups, string[] secGroups)
        {
            List<string> members = new List<string> { userId };
            members.AddRange(usrGroups ?? new string[0]);
            members.AddRange(secGroups ?? new string[0]);
            return FetchRoutingRules(nxPracticeId).Where(n => members.Contains(n.NodeObjectId)
                && (n.NodeType == GaldaRelRoutingNodeTypes.UserRoute || n.NodeType == GaldaRelRoutingNodeTypes.GroupRoute || n.NodeType == GaldaRelRoutingNodeTypes.InboxGroupRoute)).ToArray();
        }

        public ApptInstruction[] FetchAppointmentInstruction(string routingNodeId)
        {
            return Fetch<ApptInstruction>("SELECT row_id, routing_node_id, instruction_text FROM nx_routing_rule_instruction WHERE routing_node_id = @routing_node_id AND delete_ind = 'N'",
                new SmartParam("@routing_node_id", routingNodeId));
        }

        public GaldaRelRoutingPrefs[] FetchRoutingPrefs(string personId, string nxPracticeId, int preferenceType)
        {
            return Fetch<GaldaRelRoutingPrefs>("SELECT * FROM nx_routing_pref WHERE person_id = @person_id AND nx_practice_id = @nx_practice_id AND preference_type = @preference_type AND delete_ind = 'N'",
                new SmartParam("@person_id", personId), new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@preference_type", preferenceType));
        }

        /// <summary>Saves the rules, deleted ones included (their delete flag is stored).</summary>
        public bool Save(List<GaldaRelRoutingNode> rules, NGWebEntity user)
        {
            return SaveRows("nx_routing_rule", Columns, rules.Cast<NGWebObject>(), user);
        }
    }

    /// <summary>The practice's online profiles (table nx_online_profile), kept as routing nodes.</summary>
    public partial class OnlineProfileManager : PortalManagerBase, IOnlineProfileManager
    {
        public OnlineProfileManager(ISession session)
            : base(session)
        { }

        public GaldaRelRoutingNode[] FetchOnlineProfile(string nxPracticeId)
        {
            return Fetch<GaldaRelRoutingNode>("SELECT * FROM nx_online_profile WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", nxPracticeId));
        }

        public bool Save(List<GaldaRelRoutingNode> profiles, NGWebEntity user)
        {
            return SaveRows("nx_online_profile", RoutingRuleManager.Columns, profiles.Cast<NGWebObject>(), user);
        }
    }

    /// <summary>The practice's locations (table nx_location).</summary>
    public class LocationManager : PortalManagerBase, ILocationManager
    {
        public LocationManager(ISession session)
            : base(session)
        { }

        public Location[] FetchPracticeLocations(string practiceId)
        {
            return Fetch<Location>("SELECT * FROM nx_location WHERE practice_id = @practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practiceId));
        }
    }

    /// <summary>The practice system's resources and events (tables nx_epm_resource, nx_epm_event).</summary>
    public class EPMMastersManager : PortalManagerBase, IEPMMastersManager
    {
        public EPMMastersManager()
        { }

        public EPMMastersManager(ISession session)
            : base(session)
        { }

        public EPMEvents[] FetchEPMEvents(string practiceId)
        {
            return Fetch<EPMEvents>("SELECT * FROM nx_epm_event WHERE practice_id = @practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practiceId));
        }

        public EPMEvents FetchEPMEventById(string eventId)
        {
            return Fetch<EPMEvents>("SELECT * FROM nx_epm_event WHERE row_id = @row_id", new SmartParam("@row_id", eventId)).FirstOrDefault();
        }

        public EPMResources[] FetchEMPResourcesByPractice(string practiceId)
        {
            return Fetch<EPMResources>("SELECT * FROM nx_epm_resource WHERE practice_id = @practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practiceId));
        }

        public EPMResources[] FetchEPMResourcesByProvider(string providerId, string practiceId)
        {
            return Fetch<EPMResources>("SELECT * FROM nx_epm_resource WHERE provider_id = @provider_id AND practice_id = @practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@provider_id", providerId), new SmartParam("@practice_id", practiceId));
        }

        public EPMResources[] FetchEMPResourcesByName(string practiceId, string criteria)
        {
            return Fetch<EPMResources>("SELECT * FROM nx_epm_resource WHERE practice_id = @practice_id AND name LIKE @name AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@name", Like(criteria)));
        }
    }

    /// <summary>The practice's providers and provider classes (tables nx_provider, nx_provider_class).</summary>
    public class ProviderManager : PortalManagerBase
    {
        public ProviderManager()
        { }

        public ProviderManager(ISession session)
            : base(session)
        { }

        public Provider[] SearchByName(string practiceId, string criteria)
        {
            return Fetch<Provider>("SELECT * FROM nx_provider WHERE practice_id = @practice_id AND name LIKE @name AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@name", Like(criteria)));
        }

        public ProviderClass[] FetchProviderClassByName(string practiceId, string criteria)
        {
            return Fetch<ProviderClass>("SELECT * FROM nx_provider_class WHERE practice_id = @practice_id AND name LIKE @name AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@name", Like(criteria)));
        }
    }

    /// <summary>The practice's users and groups and who belongs to which group (tables nx_security_member, nx_security_group_member).</summary>
    public partial class SecurityManager : PortalManagerBase
    {
        public SecurityManager()
        { }

        public SecurityManager(ISession session)
            : base(session)
        { }

        /// <summary>The practice's users, and its groups where includeGroups is set.</summary>
        public NGWebNameValuePair[] FetchAll(string practiceId, bool includeGroups)
        {
            return SearchAll(practiceId, includeGroups, "%");
        }

        public NGWebNameValuePair[] SearchAll(string practiceId, bool includeGroups, string nameFilter)
        {
            return Fetch<NGWebSecurityValuePair>("SELECT * FROM nx_security_member WHERE practice_id = @practice_id AND name LIKE @name AND (is_group = 0 OR @include_groups = 1) AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@name", Like(nameFilter)), new SmartParam("@include_groups", includeGroups ? 1 : 0));
        }

        /// <summary>The user groups and security groups the user belongs to.</summary>
        public void GetGroupsForUser(string userId, string enterpriseId, string practiceId, ref string[] usrGroups, ref string[] secGroups)
        {
            NGWebNameValuePair[] groups = Fetch<NGWebNameValuePair>("SELECT group_id AS row_id, group_kind AS name FROM nx_security_group_member WHERE user_id = @user_id AND practice_id = @practice_id AND delete_ind = 'N'",
                new SmartParam("@user_id", userId), new SmartParam("@practice_id", practiceId));
            usrGroups = groups.Where(g => g.Name == "U").Select(g => g.Id).ToArray();
            secGroups = groups.Where(g => g.Name == "S").Select(g => g.Id).ToArray();
        }

        /// <summary>True where the user or one of the user's groups is routed to by the practice's enrollment rules.</summary>
        public bool IsEnrollRequestsRoutGrpMember(string nxPracticeId, string userId, string[] usrGroups, string[] secGroups)
        {
            List<string> members = new List<string> { userId };
            members.AddRange(usrGroups ?? new string[0]);
            members.AddRange(secGroups ?? new string[0]);
            return new RoutingRuleManager(Session, ConfigurationProvider, SessionState).FetchEnrollRoutingRules(nxPracticeId).Any(n => members.Contains(n.NodeObjectId));
        }
    }
}

namespace GalraNo.GaldaRel.Managers
{
    /// <summary>A person's booked appointments, their details, cancellation and deletion (tables nx_appointment, nx_appt_cancel_reason, nx_appt_status_history).</summary>
    public class AppointmentManager : PortalManagerBase
    {
        const string SELECT_APPOINTMENT = "SELECT a.row_id, a.nx_practice_id, a.person_id, a.appt_date, a.description, a.practice_name, a.patient_name, a.provider_name, a.event_desc, a.message_from_practice, a.status, a.canceled, a.delete_ind, l.row_id AS location_id, l.name AS location_name, l.phone, l.address1, l.address2, l.city, l.state, l.zip FROM nx_appointment a LEFT JOIN nx_location l ON l.row_id = a.location_id ";

        public AppointmentManager(ISession session)
            : base(session)
        { }

        public AppointmentManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        EPMAppointment[] FetchAppointments(string where, params SmartParam[] parms)
        {
            List<EPMAppointment> result = new List<EPMAppointment>();
            using (ClientDatabaseConnection cdb = Connect())
            using (System.Data.IDataReader r = cdb.Query(SELECT_APPOINTMENT + where, System.Data.CommandBehavior.Default, parms))
            {
                while (r.Read())
                {
                    Func<string, string> s = c => r.IsDBNull(r.GetOrdinal(c)) ? string.Empty : Convert.ToString(r.GetValue(r.GetOrdinal(c)));
                    EPMAppointment a = new EPMAppointment();
                    a.Id = a.AppointmentId = s("row_id");
                    a.NxPracticeId = s("nx_practice_id");
                    a.PersonId = s("person_id");
                    a.AppointmentDate = r.IsDBNull(r.GetOrdinal("appt_date")) ? (DateTime?)null : Convert.ToDateTime(r.GetValue(r.GetOrdinal("appt_date")));
                    a.Description = s("description");
                    a.PracticeName = s("practice_name");
                    a.PatientName = s("patient_name");
                    a.ProviderName = s("provider_name");
                    a.EventDesc = s("event_desc");
                    a.MessageFromPractice = s("message_from_practice");
                    a.Status = s("status");
                    a.Canceled = s("canceled") == "1";
                    a.IsDeleted = s("delete_ind") == "Y";
                    a.LocationData = new Location { Id = s("location_id"), Name = s("location_name"), Phone = s("phone"), Address1 = s("address1"), Address2 = s("address2"), City = s("city"), State = s("state"), Zip = s("zip") };
                    result.Add(a);
                }
            }
            return result.ToArray();
        }

        /// <summary>Tells the practice of the cancelled appointment: queues it back as an APT_CANCEL message.</summary>
        public void CreateCancelledApptNotification(EPMAppointment appointment)
        {
            using (ClientDatabaseConnection cdb = Connect())
                GalraNo.GaldaRel.Messages.PortalExport.Export(cdb, appointment, "APT_CANCEL", appointment.NxPracticeId, null);
        }

        public EPMAppointment GetAppointmentById(string appointmentId, string nxPracticeId)
        {
            return FetchAppointments("WHERE a.row_id = @row_id AND a.nx_practice_id = @nx_practice_id",
                new SmartParam("@row_id", appointmentId), new SmartParam("@nx_practice_id", nxPracticeId)).FirstOrDefault();
        }

        /// <summary>The person's appointments not deleted and not cancelled, from today on unless past ones are asked for, by date.</summary>
        public EPMAppointment[] GetBookedAppointments(string personId, bool includePastAppt)
        {
            return GetBookedAppointments(personId, includePastAppt, false, null, true);
        }

        /// <summary>
        /// The person's appointments not deleted: past ones and cancelled ones where asked for, at one
        /// practice where one is given. The table holds each person's own appointments, so filterByOwner
        /// selects the same rows.
        /// </summary>
        public EPMAppointment[] GetBookedAppointments(string personId, bool includePastAppt, bool includeCanceled, string nxPracticeId, bool filterByOwner)
        {
            return FetchAppointments("WHERE a.person_id = @person_id AND a.delete_ind = 'N' AND (@include_past = 1 OR a.appt_date >= @today)"
                + " AND (@include_canceled = 1 OR a.canceled = 0) AND (@nx_practice_id = '' OR a.nx_practice_id = @nx_practice_id) ORDER BY a.appt_date",
                new SmartParam("@person_id", personId), new SmartParam("@include_past", includePastAppt ? 1 : 0), new SmartParam("@today", DateTime.Today),
                new SmartParam("@include_canceled", includeCanceled ? 1 : 0), new SmartParam("@nx_practice_id", nxPracticeId ?? string.Empty));
        }

        /// <summary>The appointment's status changes, one line each; isInStatusHistory tells whether there are any.</summary>
        public string GetAppointmentRequestHistory(string appointmentId, out bool isInStatusHistory)
        {
            NGWebNameValuePair[] rows = Fetch<NGWebNameValuePair>("SELECT row_id, status AS name, create_timestamp FROM nx_appt_status_history WHERE appointment_id = @appointment_id ORDER BY create_timestamp",
                new SmartParam("@appointment_id", appointmentId));
            isInStatusHistory = rows.Length > 0;
            return string.Join(Environment.NewLine, rows.Select(h => h.CreateTimeStamp.ToString("g") + " " + h.Name));
        }

        public ApptCancelReason[] GetPracticeCancelReasons(string nxPracticeId)
        {
            return Fetch<ApptCancelReason>("SELECT * FROM nx_appt_cancel_reason WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@nx_practice_id", nxPracticeId));
        }

        /// <summary>The practice's cancel reasons, deleted ones included.</summary>
        public ApptCancelReason[] GetPracticeCancelReasonsAll(string nxPracticeId)
        {
            return Fetch<ApptCancelReason>("SELECT * FROM nx_appt_cancel_reason WHERE nx_practice_id = @nx_practice_id ORDER BY name",
                new SmartParam("@nx_practice_id", nxPracticeId));
        }

        /// <summary>Marks the appointment cancelled for the reason and records it in its history.</summary>
        public bool CancelAppointment(string appointmentId, string reasonId, string nxPracticeId)
        {
            return CancelAppointment(appointmentId, reasonId, nxPracticeId, Session == null ? string.Empty : Session.CurrentUserId);
        }

        /// <summary>Marks the appointment cancelled for the reason and records in its history who cancelled it.</summary>
        public bool CancelAppointment(string appointmentId, string reasonId, string nxPracticeId, string userId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                int n = cdb.ExecuteNonQuery("UPDATE nx_appointment SET canceled = 1, status = 'CANCELLED', cancel_reason_id = @reason_id WHERE row_id = @row_id AND nx_practice_id = @nx_practice_id",
                    new SmartParam("@reason_id", reasonId), new SmartParam("@row_id", appointmentId), new SmartParam("@nx_practice_id", nxPracticeId));
                if (n > 0)
                    cdb.ExecuteNonQuery("INSERT INTO nx_appt_status_history (row_id, appointment_id, status, created_by, create_timestamp) VALUES (@row_id, @appointment_id, 'CANCELLED', @created_by, @ts)",
                        new SmartParam("@row_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@appointment_id", appointmentId), new SmartParam("@created_by", userId ?? string.Empty), new SmartParam("@ts", DateTime.Now));
                return n > 0;
            }
        }

        public bool DeleteAppointment(string appointmentId)
        {
            using (ClientDatabaseConnection cdb = Connect())
                return cdb.ExecuteNonQuery("UPDATE nx_appointment SET delete_ind = 'Y' WHERE row_id = @row_id", new SmartParam("@row_id", appointmentId)) > 0;
        }

        public bool DeleteAppointments(EPMAppointment[] appointments)
        {
            bool result = true;
            foreach (EPMAppointment a in appointments)
                result &= DeleteAppointment(a.AppointmentId);
            return result;
        }
    }

    /// <summary>Which appointment events send which notification template (table nx_appt_notification_config).</summary>
    public class ApptNotificationConfigManager : PortalManagerBase, IApptNotificationConfigManager
    {
        public ApptNotificationConfigManager(ISession session)
            : base(session)
        { }

        public ApptNotificationConfigItem[] FetchbyPracticeID(string practiceId)
        {
            return Fetch<ApptNotificationConfigItem>("SELECT * FROM nx_appt_notification_config WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", practiceId));
        }

        public bool Save(List<ApptNotificationConfigItem> items, NGWebEntity user)
        {
            return SaveRows("nx_appt_notification_config", new[] { "name", "nx_practice_id", "event_id", "template_id" }, items.Cast<NGWebObject>(), user);
        }
    }

    /// <summary>Which resources send appointment notifications (table nx_appt_notification_resource).</summary>
    public class ApptNotificationResourceManager : PortalManagerBase, IApptNotificationResourceManager
    {
        public ApptNotificationResourceManager(ISession session)
            : base(session)
        { }

        public ApptNotificationResourceItem[] FetchByPracticeID(string practiceId)
        {
            return Fetch<ApptNotificationResourceItem>("SELECT * FROM nx_appt_notification_resource WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", practiceId));
        }

        public bool Save(List<ApptNotificationResourceItem> items, NGWebEntity user)
        {
            return SaveRows("nx_appt_notification_resource", new[] { "name", "nx_practice_id", "resource_id" }, items.Cast<NGWebObject>(), user);
        }
    }

    /// <summary>The practice's notification templates (table nx_notification_template) with their texts.</summary>
    public class CustomNotificationTemplateManager : PortalManagerBase, ICustomNotificationTemplateManager
    {
        public CustomNotificationTemplateManager(ISession session)
            : base(session)
        { }

        /// <summary>The practice's templates, each with its three texts.</summary>
        public ICustomNotificationTemplate[] FetchByPracticeId(string nxPracticeId)
        {
            CustomNotificationTemplate[] templates = Fetch<CustomNotificationTemplate>("SELECT * FROM nx_notification_template WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@nx_practice_id", nxPracticeId));
            Dictionary<string, PracticeWebText> texts = Fetch<PracticeWebText>("SELECT * FROM nx_practice_web_text WHERE nx_practice_id = @nx_practice_id",
                new SmartParam("@nx_practice_id", nxPracticeId)).ToDictionary(t => t.Id);
            foreach (CustomNotificationTemplate t in templates)
            {
                PracticeWebText text;
                if (t.HTMLEmailTemplateId != null && texts.TryGetValue(t.HTMLEmailTemplateId, out text))
                    t.NotificationTextHtml = text;
                if (t.PlainTextTemplateId != null && texts.TryGetValue(t.PlainTextTemplateId, out text))
                    t.NotificationPlainText = text;
                if (t.TextMessageTemplateId != null && texts.TryGetValue(t.TextMessageTemplateId, out text))
                    t.NotificationTextMessage = text;
            }
            return templates;
        }

        /// <summary>The practice's notification templates (not the letters).</summary>
        public ICustomNotificationTemplate[] FetchNotificationByPracticeId(string nxPracticeId)
        {
            return FetchByPracticeId(nxPracticeId).Where(t => t.NotificationTemplateType == CustomNotificationType.CustomNotificationTemplate).ToArray();
        }

        public bool Save(List<ICustomNotificationTemplate> templates, NGWebEntity user)
        {
            return SaveRows("nx_notification_template", new[] { "name", "nx_practice_id", "comments", "notification_template_type", "html_email_template_id", "plain_text_template_id", "text_message_template_id" },
                templates.OfType<NGWebObject>(), user);
        }
    }

    /// <summary>The practice's template texts (table nx_practice_web_text).</summary>
    public class PracticeWebTextManager : PortalManagerBase, IPracticeWebTextManager
    {
        public PracticeWebTextManager(ISession session)
            : base(session)
        { }

        public bool Save(List<IPracticeWebText> texts, NGWebEntity user)
        {
            return SaveRows("nx_practice_web_text", new[] { "name", "nx_practice_id", "description", "item_value", "default_value", "item_id", "email_template_type" },
                texts.OfType<NGWebObject>(), user);
        }
    }

    /// <summary>The practice's certificates (table nx_certificate).</summary>
    public class CertificateManager : PortalManagerBase, ICertificateManager
    {
        public CertificateManager()
        { }

        public CertificateManager(ISession session)
            : base(session)
        { }

        public CertificateEntity[] FetchCertificate(string nxPracticeId)
        {
            return Fetch<CertificateEntity>("SELECT * FROM nx_certificate WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@nx_practice_id", nxPracticeId));
        }

        /// <summary>The site's contact details kept on this machine; empty details where none are kept.</summary>
        public ZENDAVOContactInfo GetLocalContactInfo()
        {
            string file = UtilityFunctions.ContactInfoFileName;
            if (System.IO.File.Exists(file) && new System.IO.FileInfo(file).Length > 0)
            {
                using (System.IO.StreamReader r = new System.IO.StreamReader(file))
                    return (ZENDAVOContactInfo)new System.Xml.Serialization.XmlSerializer(typeof(ZENDAVOContactInfo)).Deserialize(r);
            }
            return new ZENDAVOContactInfo();
        }

        /// <summary>Installs the certificate the server issued (base64) in the local machine's personal store, named after the organization.</summary>
        public void SaveCertificateLocal(string certificate, INCSContactInfo contactInfo)
        {
            System.Security.Cryptography.X509Certificates.X509Certificate2 cert = new System.Security.Cryptography.X509Certificates.X509Certificate2(
                Convert.FromBase64String(certificate), (string)null,
                System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.MachineKeySet | System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.PersistKeySet);
            if (contactInfo != null && !string.IsNullOrEmpty(contactInfo.OrganizationName))
                cert.FriendlyName = contactInfo.OrganizationName;
            System.Security.Cryptography.X509Certificates.X509Store store = new System.Security.Cryptography.X509Certificates.X509Store(
                System.Security.Cryptography.X509Certificates.StoreName.My, System.Security.Cryptography.X509Certificates.StoreLocation.LocalMachine);
            store.Open(System.Security.Cryptography.X509Certificates.OpenFlags.ReadWrite);
            try
            {
                store.Add(cert);
            }
            finally
            {
                store.Close();
            }
        }

        public bool SaveCertificate(List<CertificateEntity> certificates)
        {
            return SaveRows("nx_certificate", new[] { "name", "nx_practice_id", "cert_file_name", "cert_raw_data", "cert_pem_file_name", "cert_pem_raw_data", "cert_install_pwd",
                "cert_start_date", "cert_exp_date", "user_name", "password", "cert_purpose" }, certificates.Cast<NGWebObject>(), null);
        }
    }

    /// <summary>A patient's ICS images (table nx_ics_image).</summary>
    public class ICSImageManager : PortalManagerBase
    {
        public ICSImageManager(ISession session)
            : base(session)
        { }

        public IICSImage[] FetchPatientICSImages(string patientId, int userId, string enterpriseId, string practiceId)
        {
            return Fetch<ICSImage>("SELECT * FROM nx_ics_image WHERE person_id = @person_id AND practice_id = @practice_id AND delete_ind = 'N'",
                new SmartParam("@person_id", patientId), new SmartParam("@practice_id", practiceId));
        }
    }

    /// <summary>The counts of new requests of each practice the user works for (table nx_practice_dashboard).</summary>
    public class PracticeDashboardManager : PortalManagerBase
    {
        public PracticeDashboardManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        public PracticeDashBoard[] GetPracticeDashboards(string userId)
        {
            return Fetch<PracticeDashBoard>("SELECT * FROM nx_practice_dashboard WHERE user_id = @user_id ORDER BY name",
                new SmartParam("@user_id", userId));
        }
    }

    /// <summary>An account's paperless-statement settings per practice (table nx_account_patient_setting).</summary>
    public class AccountPatientSettingManager : PortalManagerBase
    {
        public AccountPatientSettingManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        public IAccountPatientSetting[] FetchOptionalAccountStmtSettings(string accountId, bool showNewItemsOnly)
        {
            return Fetch<AccountPatientSetting>("SELECT * FROM nx_account_patient_setting WHERE account_id = @account_id AND (@new_only = 0 OR is_new = 1) AND delete_ind = 'N'",
                new SmartParam("@account_id", accountId), new SmartParam("@new_only", showNewItemsOnly ? 1 : 0));
        }

        /// <summary>The practices that have paperless statements turned off for the account.</summary>
        public NGWebNameValuePair[] FetchPracticeNamesDisabledPaperlessOptions(string accountId)
        {
            return Fetch<NGWebNameValuePair>("SELECT nx_practice_id AS row_id, practice_name AS name FROM nx_account_patient_setting WHERE account_id = @account_id AND paperless_enabled = 0 AND delete_ind = 'N'",
                new SmartParam("@account_id", accountId));
        }

        public bool Save(IAccountPatientSetting[] settings)
        {
            return SaveRows("nx_account_patient_setting", new[] { "account_id", "nx_practice_id", "practice_name", "paperless_enabled", "is_new" },
                settings.OfType<NGWebObject>(), null);
        }
    }
}

namespace GalraNo.GaldaRel.Data
{
    /// <summary>The practices' bulk auto-enrollment settings of an application instance (table nx_practice_bulk_enroll_config).</summary>
    public class PracticeBulkEnrollConfigData : GalraNo.GaldaRel.Managers.PortalManagerBase
    {
        public PracticeBulkEnrollConfigData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        public IAutoEnrollConfig[] Fetch(string appName, string instanceName)
        {
            return Fetch<AutoEnrollConfig>("SELECT * FROM nx_practice_bulk_enroll_config WHERE app_name = @app_name AND instance_name = @instance_name AND delete_ind = 'N'",
                new SmartParam("@app_name", appName), new SmartParam("@instance_name", instanceName));
        }

        public bool Save(List<IAutoEnrollConfig> configs)
        {
            return SaveRows("nx_practice_bulk_enroll_config", new[] { "nx_practice_id", "app_name", "instance_name", "enable_bulk_enroll", "force_change_credentials",
                "send_email_notifications", "security_question_id", "selected_template_ids" }, configs.OfType<NGWebObject>(), null);
        }
    }

    /// <summary>The enrollment template sets of a practice (table nx_template_set).</summary>
    public class TemplateSetData : GalraNo.GaldaRel.Managers.PortalManagerBase
    {
        public TemplateSetData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        public ITemplateSet[] FetchData(string nxPracticeId)
        {
            return Fetch<TemplateSet>("SELECT * FROM nx_template_set WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@nx_practice_id", nxPracticeId));
        }
    }
}

namespace GalraNo.NextMD.Managers
{
    /// <summary>The enrollment requests of an enterprise's practice (table nx_enrollment_request).</summary>
    public class EnrollmentRequestManager : GalraNo.GaldaRel.Managers.PortalManagerBase, IEnrollmentRequestManager
    {
        public EnrollmentRequestManager(ISession session)
            : base(session)
        { }

        string StatusList(EnrollmentRequestStatuses[] statuses)
        {
            return statuses == null || statuses.Length == 0 ? "-1" : string.Join(",", statuses.Select(s => ((int)s).ToString()));
        }

        /// <summary>The practice's requests not deleted.</summary>
        public IEnrollmentRequest[] FetchRequests(string nxEnterpriseId, string nxPracticeId)
        {
            return FetchRequests(nxEnterpriseId, nxPracticeId, (EnrollmentRequestStatuses[])Enum.GetValues(typeof(EnrollmentRequestStatuses)), false);
        }

        public IEnrollmentRequest[] FetchRequests(string nxEnterpriseId, string nxPracticeId, EnrollmentRequestStatuses[] statuses, bool includeDeleted)
        {
            return Fetch<EnrollmentRequest>("SELECT * FROM nx_enrollment_request WHERE nx_enterprise_id = @nx_enterprise_id AND nx_practice_id = @nx_practice_id AND current_status IN (" + StatusList(statuses) + ") AND (@inc_deleted = 1 OR delete_ind = 'N') ORDER BY create_timestamp",
                new SmartParam("@nx_enterprise_id", nxEnterpriseId), new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@inc_deleted", includeDeleted ? 1 : 0));
        }

        public IEnrollmentRequest[] FetchDeletedRequests(string nxEnterpriseId, string nxPracticeId)
        {
            return FetchDeletedRequests(nxEnterpriseId, nxPracticeId, (EnrollmentRequestStatuses[])Enum.GetValues(typeof(EnrollmentRequestStatuses)));
        }

        public IEnrollmentRequest[] FetchDeletedRequests(string nxEnterpriseId, string nxPracticeId, EnrollmentRequestStatuses[] statuses)
        {
            return Fetch<EnrollmentRequest>("SELECT * FROM nx_enrollment_request WHERE nx_enterprise_id = @nx_enterprise_id AND nx_practice_id = @nx_practice_id AND current_status IN (" + StatusList(statuses) + ") AND delete_ind = 'Y' ORDER BY create_timestamp",
                new SmartParam("@nx_enterprise_id", nxEnterpriseId), new SmartParam("@nx_practice_id", nxPracticeId));
        }

        /// <summary>
        /// The requests routed to the user, to one of the user's groups or through one of the routing rules;
        /// passed on (not processed) or processed by that target as asked.
        /// </summary>
        public IEnrollmentRequest[] FetchUserRequests(string nxEnterpriseId, string nxPracticeId, string userId, string[] secGroups, string[] usrGroups,
            string[] apptRoutRules, EnrollmentRequestStatuses[] statuses, bool isPassedOnTarget, bool isProcessedByTarget)
        {
            List<string> targets = new List<string> { userId };
            targets.AddRange(secGroups ?? new string[0]);
            targets.AddRange(usrGroups ?? new string[0]);
            targets.AddRange(apptRoutRules ?? new string[0]);
            return FetchRequests(nxEnterpriseId, nxPracticeId, statuses, isProcessedByTarget).Cast<EnrollmentRequest>()
                .Where(r => targets.Contains(r.AssignedUserId) && (isProcessedByTarget ? r.IsDeleted : !r.IsDeleted) && (!isPassedOnTarget || !r.IsDeleted))
                .ToArray();
        }

        public IEnrollmentRequest FetchRequestItem(string requestId)
        {
            return Fetch<EnrollmentRequest>("SELECT * FROM nx_enrollment_request WHERE row_id = @row_id", new SmartParam("@row_id", requestId)).FirstOrDefault();
        }

        public bool MarkItemAsRead(EnrollmentRequest item)
        {
            item.IsReviewed = true;
            return SaveEnrollmentRequest(item);
        }

        public bool DeleteRequests(IEnumerable<IEnrollmentRequest> items)
        {
            List<EnrollmentRequest> list = items.OfType<EnrollmentRequest>().ToList();
            foreach (EnrollmentRequest r in list)
                r.IsDeleted = true;
            return Save(list);
        }

        public bool SaveEnrollmentRequest(EnrollmentRequest request)
        {
            return Save(new List<EnrollmentRequest> { request });
        }

        bool Save(List<EnrollmentRequest> requests)
        {
            return SaveRows("nx_enrollment_request", new[] { "name", "nx_enterprise_id", "nx_practice_id", "assigned_user_id", "current_status", "is_reviewed" }, requests.Cast<NGWebObject>(), null);
        }
    }
}
