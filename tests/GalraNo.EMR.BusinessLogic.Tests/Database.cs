using System;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.BusinessLogic.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance, with the handout folder
    /// (preference 801, all users) pointing at a temporary folder holding one English handout.
    /// </summary>
    internal static class Database
    {
        public static readonly Guid HandoutId = new Guid("24000000-0000-0000-0000-000000000001");
        public const string HandoutTitle = "Bronchitis in Adults (test 24)";
        public const string HandoutFile = "test24_asthma.htm";
        public static readonly string ServerPath = Path.Combine(Path.GetTempPath(), "pe-server-24");

        // The approval queue's practice: user 9241 (Quinn Queue, the provider's own user), the provider, a patient.
        public const string Enterprise = "T0024";
        public const string Practice = "0024";
        public const int User = 9241;
        public static readonly Guid ProviderId = new Guid("24000000-0000-0000-0000-000000000011");
        public static readonly Guid PersonId = new Guid("24000000-0000-0000-0000-000000000012");
        public static readonly Guid LocationId = new Guid("24000000-0000-0000-0000-000000000013");

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }

        private static readonly object s_Lock = new object();
        private static bool s_Ready;

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (s_Ready)
                    return;
                var instance = new InstanceMgr("GalraNo.EMR.BusinessLogic.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                Directory.CreateDirectory(Path.Combine(ServerPath, "content"));
                File.WriteAllText(Path.Combine(Path.Combine(ServerPath, "content"), HandoutFile),
                    "<html><head><title>" + HandoutTitle + "</title></head><body>Use your inhaler.</body></html>");
                using (var db = new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                {
                    db.ExecuteNonQuery("DELETE FROM preference_list WHERE user_id = -1 AND preference_id = 801");
                    db.ExecuteNonQuery("INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, 801, @v)", new SmartParam("@v", ServerPath));
                    db.ExecuteNonQuery("DELETE FROM patient_education WHERE pat_educ_doc_uniq_id = @id", new SmartParam("@id", HandoutId));
                    db.ExecuteNonQuery("DELETE FROM patient_education_documents WHERE uniq_id = @id", new SmartParam("@id", HandoutId));
                    db.ExecuteNonQuery("INSERT INTO patient_education_documents (uniq_id, title, doc_type, language, source, filename, gender, age, icd9_codes, cpt_codes, categories, created_by, modified_by) "
                        + "VALUES (@id, @title, 'Handout', 'English', 'Test', @file, 'Male,Female', 'Adult', '493.90', '', 'Lungs', 0, 0)",
                        new SmartParam("@id", HandoutId), new SmartParam("@title", HandoutTitle), new SmartParam("@file", HandoutFile));

                    db.ExecuteNonQuery("DELETE FROM patient_documents WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM paq_signoff_history WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM user_pref WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM user_provider_xref WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id = @u", new SmartParam("@u", User));
                    db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", ProviderId));
                    db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId.ToString()));
                    db.ExecuteNonQuery("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@e, @p, 'Queue Practice', 'N')",
                        new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                    db.ExecuteNonQuery("INSERT INTO user_mstr (user_id, login_id, enterprise_id, last_name, first_name, mi, privacy_level, delete_ind) VALUES (@id, 'queue24', @e, 'Queue', 'Quinn', '', 0, 'N')",
                        new SmartParam("@id", User), new SmartParam("@e", Enterprise));
                    db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, degree, description, delete_ind) VALUES (@id, 'Quinn', 'Queue', 'MD', 'Queue MD, Quinn', 'N')",
                        new SmartParam("@id", ProviderId));
                    db.ExecuteNonQuery("DELETE FROM location_mstr WHERE location_id = @id", new SmartParam("@id", LocationId));
                    db.ExecuteNonQuery("INSERT INTO location_mstr (location_id, location_name, place_of_service, delete_ind) VALUES (@id, 'Queue Clinic', '11', 'N')",
                        new SmartParam("@id", LocationId));
                    db.ExecuteNonQuery("INSERT INTO user_provider_xref (enterprise_id, practice_id, user_id, provider_id, relationship_id) VALUES (@e, @p, @u, @prov, (SELECT relationship_id FROM user_provider_relationship WHERE relationship_desc = 'Self'))",
                        new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@u", User), new SmartParam("@prov", ProviderId));
                    db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, middle_name) VALUES (@id, @e, @p, 24, 'Patient', 'Pat', 'Q')",
                        new SmartParam("@id", PersonId.ToString()), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                }
                s_Ready = true;
            }
        }
    }
}
