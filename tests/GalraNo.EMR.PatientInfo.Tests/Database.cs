using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;

namespace GalraNo.EMR.PatientInfo.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance, with the banner's enterprise,
    /// practice and user; each test adds the people it needs and Person removes them again first.
    /// </summary>
    internal static class Database
    {
        public const string Enterprise = "T0009";
        public const string Practice = "0009";
        public const string User = "9009";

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
                CurrentEnv.enterprise_id = Enterprise;
                CurrentEnv.practice_id = Practice;
                CurrentEnv.user_id = User;
                CurrentEnv.bSuffixPrefixEnabled = false;
                if (s_Ready)
                    return;
                var instance = new InstanceMgr("GalraNo.EMR.PatientInfo.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                using (new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                {
                }
                s_Ready = true;
            }
        }

        /// <summary>A person of the practice (removed first with their relationships and patient row).</summary>
        public static void Person(Guid id, string last, string first, string middle, string dateOfBirth = null, string sex = null)
        {
            using (var db = Open())
            {
                db.ExecuteNonQuery("DELETE FROM person_relationship WHERE person_id = @id OR related_person_id = @id2",
                    new SmartParam("@id", id.ToString()), new SmartParam("@id2", id.ToString()));
                db.ExecuteNonQuery("DELETE FROM person_support_role WHERE person_id = @id", new SmartParam("@id", id.ToString()));
                db.ExecuteNonQuery("DELETE FROM patient WHERE person_id = @id", new SmartParam("@id", id));
                db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", id.ToString()));
                db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, middle_name, date_of_birth, sex) "
                    + "VALUES (@id, @e, @p, '9', @last, @first, @middle, @dob, @sex)",
                    new SmartParam("@id", id.ToString()), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice),
                    new SmartParam("@last", last), new SmartParam("@first", first), new SmartParam("@middle", middle),
                    new SmartParam("@dob", dateOfBirth), new SmartParam("@sex", sex));
            }
        }

        /// <summary>The patient row of the person, with the guarantor.</summary>
        public static void Patient(Guid id, Guid? guarantor)
        {
            using (var db = Open())
            {
                db.ExecuteNonQuery("INSERT INTO patient (enterprise_id, practice_id, person_id, guar_id) VALUES (@e, @p, @id, @g)",
                    new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@id", id),
                    new SmartParam("@g", guarantor.HasValue ? guarantor.Value.ToString() : null));
            }
        }

        /// <summary>A relationship: relative is related to the patient by the code (19 parent, 107 guardian...).</summary>
        public static void Relation(Guid relative, Guid patient, string code)
        {
            using (var db = Open())
            {
                db.ExecuteNonQuery("INSERT INTO person_relationship (person_id, related_person_id, relation_code, delete_ind) VALUES (@id, @rel, @code, 'N')",
                    new SmartParam("@id", relative.ToString()), new SmartParam("@rel", patient.ToString()), new SmartParam("@code", code));
            }
        }

        /// <summary>A support person of the patient (no person record of their own).</summary>
        public static void SupportRole(Guid patient, string last, string first, string code)
        {
            using (var db = Open())
            {
                db.ExecuteNonQuery("INSERT INTO person_support_role (person_id, last_name, first_name, middle_name, relation_code, delete_ind) VALUES (@id, @last, @first, '', @code, 'N')",
                    new SmartParam("@id", patient.ToString()), new SmartParam("@last", last), new SmartParam("@first", first), new SmartParam("@code", code));
            }
        }
    }
}
