using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Dialogs.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance, with practice 0142 of
    /// enterprise T0142, user 1421 and the fax queue folder as the fax preference.
    /// </summary>
    internal static class Database
    {
        public const string Enterprise = "T0142";
        public const string Practice = "0142";
        public const int User = 1421;
        public const int FaxGroup = 1420;
        public const int FaxQueuePreference = 14201;
        public static readonly string FaxQueue = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "GalraNo.EMR.Dialogs.Tests.FaxQueue");

        private static readonly object s_Lock = new object();
        private static bool s_Ready;

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }

        public static int Count(string sql, params SmartParam[] pars)
        {
            using (var db = Open())
                return db.ExecuteSmartValue(sql, pars).GetInt32();
        }

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (s_Ready)
                    return;
                var instance = new InstanceMgr("GalraNo.EMR.Dialogs.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                using (var db = new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                {
                    db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id = @u", new SmartParam("@u", User));
                    db.ExecuteNonQuery("INSERT INTO user_mstr (user_id, login_id, enterprise_id, last_name, first_name, mi, privacy_level, delete_ind) "
                        + "VALUES (@u, 'fax1421', @e, 'Sender', 'Fay', '', 0, 'N')", new SmartParam("@u", User), new SmartParam("@e", Enterprise));
                    db.ExecuteNonQuery("DELETE FROM preference_list WHERE preference_id = @id", new SmartParam("@id", FaxQueuePreference));
                    db.ExecuteNonQuery("DELETE FROM preferences WHERE preference_id = @id", new SmartParam("@id", FaxQueuePreference));
                    db.ExecuteNonQuery("DELETE FROM preference_groups WHERE group_id = @g", new SmartParam("@g", FaxGroup));
                    db.ExecuteNonQuery("INSERT INTO preference_groups (group_id, group_name) VALUES (@g, 'Fax')", new SmartParam("@g", FaxGroup));
                    db.ExecuteNonQuery("INSERT INTO preferences (preference_id, preference_name, group_id, preference_type) VALUES (@id, 'FAX_QUEUE', @g, 0)",
                        new SmartParam("@id", FaxQueuePreference), new SmartParam("@g", FaxGroup));
                    db.ExecuteNonQuery("INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, @id, @v)",
                        new SmartParam("@id", FaxQueuePreference), new SmartParam("@v", FaxQueue));
                }
                s_Ready = true;
            }
        }
    }
}
