using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance, and the session (CurrentEnv) of
    /// enterprise T0201, practice 0201, user 2011.
    /// </summary>
    internal static class Database
    {
        public const string Enterprise = "T0201";
        public const string Practice = "0201";
        public const int User = 2011;

        private static readonly object s_Lock = new object();
        private static bool s_Ready;

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }

        public static int Execute(string sql, params SmartParam[] pars)
        {
            using (var db = Open())
                return db.ExecuteNonQuery(sql, pars);
        }

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (!s_Ready)
                {
                    var instance = new InstanceMgr("GalraNo.EMR.ClinicalDialogs.Tests");
                    InstanceMgr.InitializeProcessInstance(instance);
                    using (var db = new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                    {
                    }
                    s_Ready = true;
                }
                CurrentEnv.enterprise_id = Enterprise;
                CurrentEnv.practice_id = Practice;
                CurrentEnv.user_id = User.ToString();
                CurrentEnv.bEnterpriseChart = false;
            }
        }

        /// <summary>A patient of the practice born on that date (yyyyMMdd); returns its person id.</summary>
        public static string NewPatient(string dateOfBirth)
        {
            string personId = Guid.NewGuid().ToString();
            Execute("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name, date_of_birth, sex) "
                + "VALUES (@id, @e, @p, @nbr, 'Pat', 'Review', @dob, 'F')", new SmartParam("@id", personId), new SmartParam("@e", Enterprise),
                new SmartParam("@p", Practice), new SmartParam("@nbr", personId.Substring(0, 12)), new SmartParam("@dob", dateOfBirth));
            return personId;
        }
    }
}
