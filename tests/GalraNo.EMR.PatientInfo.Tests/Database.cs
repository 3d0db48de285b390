using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Threading;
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

        public static int Count(string sql, params SmartParam[] pars)
        {
            using (var db = Open())
                return db.ExecuteSmartValue(sql, pars).GetInt32();
        }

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
                {
                    // The banner's EPM database component (170) points the process instance at the EPM database; the
                    // other tests read the local one directly again.
                    using (new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>"))
                        return;
                }
                var instance = new InstanceMgr("GalraNo.EMR.PatientInfo.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                using (var db = new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>"))
                {
                    // The signed-in user of the enterprise.
                    db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id = @u", new SmartParam("@u", int.Parse(User)));
                    db.ExecuteNonQuery("INSERT INTO user_mstr (user_id, login_id, enterprise_id, last_name, first_name, mi, privacy_level, delete_ind) "
                        + "VALUES (@u, 'banner9009', @e, 'User', 'Banner', '', 0, 'N')", new SmartParam("@u", int.Parse(User)), new SmartParam("@e", Enterprise));
                }
                s_Ready = true;
            }
        }

        /// <summary>
        /// The workstation as an installation has it: NGConfig.INI in the Windows folder (WINDIR) naming the EPM database
        /// (the DSN NGProd on the SQL Server stand-in, started here when it is not running), which the banner's patient
        /// picture opens through the EPM database component (170).
        /// </summary>
        public static void Workstation()
        {
            if (!Listening())
            {
                // Its output is not the test run's (a server left holding the run's output would keep it open).
                var server = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe") + "\" 1433")
                    { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
                server.BeginOutputReadLine();
                server.BeginErrorReadLine();
                EventHandler stop = (s, e) => { if (!server.HasExited) server.Kill(); };
                AppDomain.CurrentDomain.DomainUnload += stop;
                AppDomain.CurrentDomain.ProcessExit += stop;
                for (int i = 0; i < 100 && !Listening(); i++)
                    Thread.Sleep(100);
            }
            string windows = Path.Combine(Path.GetTempPath(), "GalraNo.EMR.PatientInfo.Tests.Windows");
            Directory.CreateDirectory(windows);
            File.WriteAllText(Path.Combine(windows, "NGConfig.INI"), "[Data Sources]\r\nSource1=NGProd\r\n[NGProd]\r\nUID=testuser\r\nPWD=<password>\r\n");
            Environment.SetEnvironmentVariable("WINDIR", windows);
        }

        private static bool Listening()
        {
            try
            {
                using (var c = new TcpClient())
                {
                    c.Connect("127.0.0.1", 1433);
                    return true;
                }
            }
            catch (SocketException)
            {
                return false;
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

        /// <summary>
        /// The patient's chart as the banner's hovers list it: an encounter with an unresolved allergy and a diagnosis (its
        /// ICD-9 code named in icd9cm_code_mstr), a resolved allergy, and an active problem (its rows and audit entries removed
        /// first).
        /// </summary>
        public static void Chart(Guid patient)
        {
            Guid enc = Guid.NewGuid();
            using (var db = Open())
            {
                foreach (string table in new[] { "patient_allergy", "patient_problems", "patient_diagnosis", "patient_encounter", "audit_event" })
                    db.ExecuteNonQuery("DELETE FROM " + table + " WHERE person_id = @id", new SmartParam("@id", patient));
                db.ExecuteNonQuery("DELETE FROM allergy_mstr WHERE allergy_id IN ('90901', '90902')");
                db.ExecuteNonQuery("INSERT INTO allergy_mstr (allergy_id, allergy_type_id, description) VALUES ('90901', 1, 'Penicillin'), ('90902', 1, 'Latex')");
                db.ExecuteNonQuery("DELETE FROM icd9cm_code_mstr WHERE icd9cm_code_id = '401.9'");
                db.ExecuteNonQuery("INSERT INTO icd9cm_code_mstr (icd9cm_code_id, description) VALUES ('401.9', 'Essential hypertension')");
                db.ExecuteNonQuery("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_timestamp, enc_timestamp_tz) VALUES (@enc, @e, @p, @id, CURRENT_TIMESTAMP, 0)",
                    new SmartParam("@enc", enc), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@id", patient));
                foreach (var allergy in new[] { new[] { "90901", "Hives", "" }, new[] { "90902", "Rash", "20200101" } })
                    db.ExecuteNonQuery("INSERT INTO patient_allergy (uniq_id, person_id, enterprise_id, practice_id, enc_id, allergy_id, allergy_type_id, rxn_desc, date_resolved) "
                        + "VALUES (@uid, @id, @e, @p, @enc, @allergy, 1, @rxn, @resolved)", new SmartParam("@uid", Guid.NewGuid()), new SmartParam("@id", patient),
                        new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@enc", enc), new SmartParam("@allergy", allergy[0]),
                        new SmartParam("@rxn", allergy[1]), new SmartParam("@resolved", allergy[2]));
                db.ExecuteNonQuery("INSERT INTO patient_problems (uniq_id, person_id, enterprise_id, practice_id, description, onset_date) VALUES (@uid, @id, @e, @p, 'Asthma', '20190315')",
                    new SmartParam("@uid", Guid.NewGuid()), new SmartParam("@id", patient), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                db.ExecuteNonQuery("INSERT INTO patient_diagnosis (uniq_id, person_id, enterprise_id, practice_id, enc_id, icd9cm_code_id) VALUES (@uid, @id, @e, @p, @enc, '401.9')",
                    new SmartParam("@uid", Guid.NewGuid()), new SmartParam("@id", patient), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice),
                    new SmartParam("@enc", enc));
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
