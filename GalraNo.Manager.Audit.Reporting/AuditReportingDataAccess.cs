using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Common.Data;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Manager.Audit.Reporting
{
    /// <summary>
    /// The audit reporting's reads: events of the audit log (audit_event) by id with their data trail
    /// (audit_data_trail) or by date range, enterprise and practice name (enterprise, practice), user and person;
    /// and the names of the external systems (external_system).
    /// </summary>
    public class AuditReportingDataAccess
    {
        private const string SelectEvents =
            "SELECT ae.event_id, ae.event_time, ae.product_id, ae.enterprise_id, ae.practice_id, ae.user_id, ae.user_name, " +
            "ae.category, ae.event_name, ae.person_id, ae.person_name, ae.details FROM audit_event ae";

        /// <summary>The event of that id as T, with its data trail in order; null when no event has that id.</summary>
        public T GetEvent<T>(Guid eventId) where T : AuditEvent, new()
        {
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                T ev = null;
                using (SmartDataReader reader = new SmartDataReader(SelectEvents + " WHERE ae.event_id = @event_id", db,
                    new SmartParam("@event_id", eventId, DBCommand.DbDataTypes.Guid)))
                {
                    if (reader.Read())
                        ev = ReadEvent<T>(reader);
                }
                if (ev == null)
                    return null;
                var trail = new List<DataTrail>();
                using (SmartDataReader reader = new SmartDataReader(
                    "SELECT location, field, old_value, new_value, description FROM audit_data_trail WHERE event_id = @event_id ORDER BY seq_no", db,
                    new SmartParam("@event_id", eventId, DBCommand.DbDataTypes.Guid)))
                {
                    while (reader.Read())
                        trail.Add(new DataTrail(reader["location"].GetNullableString(), reader["field"].GetNullableString(),
                            reader["old_value"].GetNullableString(), reader["new_value"].GetNullableString(), reader["description"].GetNullableString()));
                }
                ev.DataTrail = trail.ToArray();
                return ev;
            }
        }

        /// <summary>The events of the date range (both ends included), oldest first, narrowed by each list that holds a value.</summary>
        public List<AuditEvent> FindEvents(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds,
            IEnumerable<Guid> personIds, DateTime startDate, DateTime endDate)
        {
            var parms = new List<SmartParam> { new SmartParam("@start_date", startDate), new SmartParam("@end_date", endDate) };
            string sql = SelectEvents + " WHERE ae.event_time >= @start_date AND ae.event_time <= @end_date";
            sql += In("ae.enterprise_id IN (SELECT enterprise_id FROM enterprise WHERE enterprise_name IN ({0}))", "enterprise_name", enterpriseNames, null, parms);
            sql += In("ae.practice_id IN (SELECT practice_id FROM practice WHERE practice_name IN ({0}))", "practice_name", practiceNames, null, parms);
            sql += In("ae.user_id IN ({0})", "user_id", userIds, null, parms);
            sql += In("ae.person_id IN ({0})", "person_id", personIds, DBCommand.DbDataTypes.Guid, parms);
            sql += " ORDER BY ae.event_time, ae.event_id";

            var events = new List<AuditEvent>();
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader(sql, db, parms.ToArray()))
            {
                while (reader.Read())
                    events.Add(ReadEvent<AuditEvent>(reader));
            }
            return events;
        }

        public List<string> GetExternalSystems()
        {
            var names = new List<string>();
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader("SELECT external_system_name FROM external_system ORDER BY external_system_name", db))
            {
                while (reader.Read())
                    names.Add(reader["external_system_name"].GetString());
            }
            return names;
        }

        /// <summary>" AND " + the condition over one parameter a value of the list; nothing for an empty or missing list.</summary>
        private static string In<V>(string condition, string name, IEnumerable<V> values, DBCommand.DbDataTypes? type, List<SmartParam> parms)
        {
            if (values == null || !values.Any())
                return string.Empty;
            var markers = new List<string>();
            foreach (V value in values)
            {
                string marker = "@" + name + "_" + markers.Count;
                markers.Add(marker);
                parms.Add(type.HasValue ? new SmartParam(marker, value, type.Value) : new SmartParam(marker, value));
            }
            return " AND " + string.Format(condition, string.Join(", ", markers));
        }

        private static T ReadEvent<T>(SmartDataReader reader) where T : AuditEvent, new()
        {
            return new T
            {
                EventId = reader["event_id"].GetSysGuid(),
                EventTime = reader["event_time"].GetDateTime(),
                ProductId = reader["product_id"].GetNullableString(),
                EnterpriseId = reader["enterprise_id"].GetNullableString(),
                PracticeId = reader["practice_id"].GetNullableString(),
                UserId = reader["user_id"].GetInt32Safe(),
                UserName = reader["user_name"].GetNullableString(),
                Category = reader["category"].GetString(),
                EventName = reader["event_name"].GetString(),
                PersonId = reader["person_id"].GetNullableSysGuidSafe(),
                PersonName = reader["person_name"].GetNullableString(),
                Details = reader["details"].GetNullableString()
            };
        }
    }
}
