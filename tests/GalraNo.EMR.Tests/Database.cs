using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance, with one enterprise and
    /// practice: users 9001 (creator) and 9002 (recipient, provider Dr Queue's own user), a location, a patient.
    /// </summary>
    internal static class Database
    {
        public const string Enterprise = "T0021";
        public const string Practice = "0021";
        public const int Creator = 9001;
        public const int Recipient = 9002;
        public static readonly Guid ProviderId = new Guid("21000000-0000-0000-0000-000000000001");
        public static readonly Guid PersonId = new Guid("21000000-0000-0000-0000-000000000002");

        private static readonly object s_Lock = new object();
        private static bool s_Ready;

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (s_Ready)
                    return;
                var instance = new InstanceMgr("GalraNo.EMR.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                using (var db = new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                {
                    foreach (string table in new[] { "user_todo_list", "patient_documents", "paq_signoff_history", "patient_emails" })
                        db.ExecuteNonQuery("DELETE FROM " + table + " WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM todo_assign WHERE assigned_to IN (@a, @b)", new SmartParam("@a", Creator), new SmartParam("@b", Recipient));
                    db.ExecuteNonQuery("DELETE FROM signoff_queue WHERE user_id IN (@a, @b)", new SmartParam("@a", Creator), new SmartParam("@b", Recipient));
                    db.ExecuteNonQuery("DELETE FROM user_provider_xref WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id IN (@a, @b)", new SmartParam("@a", Creator), new SmartParam("@b", Recipient));
                    db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", ProviderId));
                    db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId.ToString()));

                    db.ExecuteNonQuery("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@e, @p, 'Tasking Practice', 'N')",
                        new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                    string user = "INSERT INTO user_mstr (user_id, login_id, enterprise_id, last_name, first_name, mi, privacy_level, delete_ind) VALUES (@id, @login, @e, @last, @first, '', 0, 'N')";
                    db.ExecuteNonQuery(user, new SmartParam("@id", Creator), new SmartParam("@login", "creator21"), new SmartParam("@e", Enterprise),
                        new SmartParam("@last", "Creator"), new SmartParam("@first", "Carol"));
                    db.ExecuteNonQuery(user, new SmartParam("@id", Recipient), new SmartParam("@login", "recipient21"), new SmartParam("@e", Enterprise),
                        new SmartParam("@last", "Queue"), new SmartParam("@first", "Quinn"));
                    db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, degree, description, delete_ind) VALUES (@id, 'Quinn', 'Queue', 'MD', 'Queue MD, Quinn', 'N')",
                        new SmartParam("@id", ProviderId));
                    db.ExecuteNonQuery("INSERT INTO user_provider_xref (enterprise_id, practice_id, user_id, provider_id, relationship_id) VALUES (@e, @p, @u, @prov, (SELECT relationship_id FROM user_provider_relationship WHERE relationship_desc = 'Self'))",
                        new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@u", Recipient), new SmartParam("@prov", ProviderId));
                    db.ExecuteNonQuery("DELETE FROM location_mstr WHERE location_id = @id", new SmartParam("@id", new Guid("21000000-0000-0000-0000-000000000003")));
                    db.ExecuteNonQuery("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@id, 'Main Office', 'N')",
                        new SmartParam("@id", new Guid("21000000-0000-0000-0000-000000000003")));
                    db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, middle_name) VALUES (@id, @e, @p, 21, 'Patient', 'Pat', '')",
                        new SmartParam("@id", PersonId.ToString()), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                }
                ListCacheLoader.Load(Enterprise, Practice, Creator.ToString());
                s_Ready = true;
            }
        }
    }
}
