/*
 * Test helpers that seed a database for unit tests and read values back. They build an appointment
 * with resource members and diagnoses, attach clinical templates and documents to an existing
 * encounter, and look up IDs by name. Each method opens its own DatabaseClient from
 * CreateDBHelpersDatabaseClient and disposes it before returning, so no connection is shared
 * between calls. The document helpers read fixture files from a relative TestFiles folder, so that
 * folder must be reachable from the current directory when tests run. AssertPersonValuesAreEqual
 * chains a column read, value normalization and an NUnit assertion.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using NUnit.Framework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using Rhino.Mocks;
using System.IO;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        #region Public


        /// <summary>
        /// Add an appointment
        /// </summary>
        /// <param name="agentInfo">Agent information</param>
        /// <param name="personID">Person</param>
        /// <param name="encID">Encounter</param>
        /// <param name="caseID">Case</param>
        /// <param name="startDateTime">Start-time of appt</param>
        /// <param name="lengthMinutes">Length of appt</param>
        /// <returns>Appt-ID</returns>
        public static Guid AddAppointment(AgentInfo agentInfo, Guid personID, Guid encID, Guid caseID, DateTime startDateTime, int lengthMinutes)
        {
            //Some basic stuff
            string apptDate = startDateTime.ToString("yyyyMMdd");
            // Both times are 24-hour HHmm strings. For example, a 09:50 start with lengthMinutes
            // 30 gives "0950" and "1020". A length that crosses midnight wraps the end time (23:50
            // plus 20 gives "0010"), while apptDate stays the start date.
            string beginTime = startDateTime.ToString("HHmm");
            string endTime = startDateTime.AddMinutes(lengthMinutes).ToString("HHmm");

            // The client is created before the try so that the finally block can dispose it. The
            // lookup helpers called below each open their own separate client while this one is
            // still open.
            DatabaseClient sqlConn = CreateDBHelpersDatabaseClient();
            try
            {
                //Create a new appt
                AppointmentCollection appts = new AppointmentCollection(agentInfo);
                Appointment appt = appts.New();
                //Create appt reference collection
                appt.AppointmentMemberCollection = new AppointmentMemberCollection(agentInfo);
                //Create appt diagnosis reference collection
                appt.AppointmentDiagnosisCollection = new AppointmentDiagnosisCollection(agentInfo);
                //Setup appt
                appt.PracticeId = agentInfo.Options["Practice_Id"].GetString();
                appt.PersonId = personID;
                appt.ApptDate = apptDate;
                appt.BeginTime = beginTime;
                appt.PmInd = "N";
                appt.EndTime = endTime;
                // Duration is set to 10 whatever lengthMinutes is. Only EndTime is derived from
                // lengthMinutes.
                appt.Duration = 10;
                appt.Details = "This is my appointment.";
                appt.UserDefined1 = "This is user defined field 1";
                appt.UserDefined2 = "This is user defined field 2";
                appt.CancelInd = "N";
                appt.DeleteInd = "N";
                // The event, location and rendering provider are found by fixed names, so those
                // rows must already exist in the test database. Each lookup runs on its own
                // short-lived connection.
                appt.EventId = GetEventID("Unitest_BP_check");
                appt.LocationId = GetLocationID("Interfaces UnitTests");
                appt.RenderingProviderId = GetRenderingID("Interface unitTests provider");
                // The referring provider reuses the rendering provider ID found by the lookup just
                // above.
                appt.ReferProviderId = appt.RenderingProviderId;
                // Guid.Empty means "leave unset", so the encounter link is written only when the
                // caller passes a real ID. The case link further down follows the same rule.
                if (encID != Guid.Empty)
                {
                    appt.EncId = encID;
                }
                // The appointment number is taken from the system counter keyed "appt_nbr" rather
                // than chosen here.
                appt.ApptNbr = Lookup.GetSystemCounter(agentInfo, "appt_nbr");
                appt.SiteId = ("000");
                //Add appt reference
                AppointmentMember apptRef = appt.AppointmentMemberCollection.New();
                apptRef.AppointmentId = appt.AppointmentId;
                apptRef.ApptDate = appt.ApptDate;
                apptRef.PracticeId = appt.PracticeId;
                apptRef.ResourceId = GetResourceID("Exam room for UnitTests");
                apptRef.DeleteInd = "N";
                appt.AppointmentMemberCollection.AddToCollection(apptRef);
                //Add a provider to appt
                apptRef = appt.AppointmentMemberCollection.New();
                apptRef.AppointmentId = appt.AppointmentId;
                apptRef.ApptDate = appt.ApptDate;
                apptRef.PracticeId = appt.PracticeId;
                // The provider is attached as a resource found by its resources description,
                // separately from the rendering provider ID.
                apptRef.ResourceId = GetResourceID("Dr.Interface UnitTest");
                apptRef.DeleteInd = "N";
                appt.AppointmentMemberCollection.AddToCollection(apptRef);
                //Add a Vital equipment
                apptRef = appt.AppointmentMemberCollection.New();
                apptRef.AppointmentId = appt.AppointmentId;
                apptRef.ApptDate = appt.ApptDate;
                apptRef.PracticeId = appt.PracticeId;
                apptRef.ResourceId = GetResourceID("VitalSignEquipment");
                apptRef.DeleteInd = "N";
                appt.AppointmentMemberCollection.AddToCollection(apptRef);


                //Add appt diagnosis ref
                AppointmentDiagnosis apptDiag = appt.AppointmentDiagnosisCollection.New();
                apptDiag.AppointmentId = appt.AppointmentId;
                apptDiag.Icd9cmCodeId = "7871";
                apptDiag.Icd9cmCodeDesc = "heartburn";
                apptDiag.PracticeId = appt.PracticeId;
                apptDiag.PersonId = appt.PersonId;
                apptDiag.Icd9cmCodeType = "D";
                apptDiag.SeqNbr = 0;
                appt.AppointmentDiagnosisCollection.AddToCollection(apptDiag);
                //Add appt diagnosis ref
                apptDiag = appt.AppointmentDiagnosisCollection.New();
                apptDiag.AppointmentId = appt.AppointmentId;
                apptDiag.Icd9cmCodeId = "7872";
                apptDiag.Icd9cmCodeDesc = "dysphagia";
                apptDiag.PracticeId = appt.PracticeId;
                apptDiag.PersonId = appt.PersonId;
                apptDiag.Icd9cmCodeType = "D";
                apptDiag.SeqNbr = 1;
                appt.AppointmentDiagnosisCollection.AddToCollection(apptDiag);
                //Setup the case mgt record
                if (caseID != Guid.Empty)
                {
                    // The case link is set only after the child collections are built, and like
                    // the encounter link it is skipped for Guid.Empty.
                    appt.CaseMgtCaseID = caseID;
                }
                //Add and commit the appt
                appts.AddToCollection(appt);
                appts.Commit(sqlConn);
                return appt.AppointmentId;
            }
            finally
            {
                if (sqlConn != null)
                    sqlConn.Dispose();
            }
        }

        /// <summary>
        /// Get evnet ID by name
        /// </summary>
        /// <param name="events">The name of the event</param>
        /// <returns>Evnet-ID</returns>        
        static Guid GetEventID(string events)
        {
            // Returns the event_id matching the event name, converted by GetSysGuid. It is used by
            // AddAppointment for the appointment's EventId.
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                const string eventIdSql = "SELECT event_id FROM events WHERE event= @event ";
            	return sqlConn.ExecuteSmartValue(eventIdSql, new SmartParam("@event", events)).GetSysGuid();
        	}
        }

        /// <summary>
        /// Get rendering provider ID by description.
        /// Extracted by AddAppootment
        /// </summary>
        /// <param name="desc">Description</param>
        /// <returns></returns>              
        static Guid GetRenderingID(string desc)
        {
            string sql;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // The description is passed as a parameter, so the SQL text stays constant for any
                // input.
                sql = "SELECT provider_id FROM provider_mstr WHERE description = @desc ";
                return sqlConn.ExecuteSmartValue(sql, new SmartParam("@desc", desc)).GetSysGuid();
            }
        }

        ///<summary>
        /// Function to get the LOCATION_ID from the LOCATION_MSTR
        /// based on LOCATION_NAME
        ///</summary>
        /// <param name="name">Description</param>
        /// <returns></returns>
        public static Guid GetLocationID(string name)
        {
            string sql;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // Looks up location_mstr by exact location_name through a parameter. It is also
                // public for use outside AddAppointment.
                sql = "SELECT location_id FROM location_mstr WHERE location_name = @name ";
                return sqlConn.ExecuteSmartValue(sql, new SmartParam("@name", name)).GetSysGuid();
            }
        }

        /// <summary>
        /// Function to get the SEVERITY_CODE from the patient_allergy.
        /// The person is looked up by first and last name.
        /// </summary>
        /// <param name="firstName">First name of the person</param>
        /// <param name="lastName">Last name of the person</param>
        /// <returns>severity Code saved for a particular personId in the database</returns>
        public static string GetSeverityCodeForPatient(string firstName, string lastName)
        {
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // The person is resolved first through GetPersonIdFromName on its own connection.
                // Its ID is then passed to this query as a string parameter.
                const string SEVERITY_CODE = "SELECT severity_code from patient_allergy WHERE person_id  = @personId ";
                string personId = GetPersonIdFromName(firstName, lastName).ToString();
                return sqlConn.ExecuteSmartValue(SEVERITY_CODE, new SmartParam("@personId", personId)).GetString();
            }
        }

        /// <summary>
        /// Function to get the PERSON_ID from the PERSON
        /// based on LAST_NAME and FIRST_NAME
        /// </summary>
        /// <param name="firstName"></param>
        /// <param name="lastName"></param>
        /// <returns></returns>
        public static Guid GetPersonIdFromName(string firstName, string lastName)
        {
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // Both names must match exactly. The last name binds to @Lname and the first name
                // to @Fname, in the reverse order of this method's arguments.
                const string personIdSql = "SELECT person_id FROM person WHERE last_name = @Lname and first_name=@Fname";
                return sqlConn.ExecuteSmartValue(personIdSql, new SmartParam("@Lname", lastName), new SmartParam("@Fname", firstName)).GetSysGuid();
            }
        }

        /// <summary>
        /// Function to get the column value from the PERSON
        /// based on LAST_NAME and FIRST_NAME
        /// </summary>
        /// <param name="firstName"></param>
        /// <param name="lastName"></param>
        /// <returns></returns>
        public static string GetcoulmnFromPersonTable(string firstName, string lastName, string column)
        {
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // A column name cannot be a SQL parameter, so it is concatenated after bracket
                // quoting by QuoteColumnName. The name values themselves stay parameters. Unlike
                // GetColumnValueFromPersonTable, the value is returned without normalization.
                string clm = "SELECT " + QuoteColumnName(column) + " FROM person WHERE last_name = @Lname and first_name=@Fname";
                return sqlConn.ExecuteSmartValue(clm, new SmartParam("@Lname", lastName), new SmartParam("@Fname", firstName)).GetString();
            }
        }

        /// <summary>
        /// Verify that a specified cloumn in the Person table is the same as the expected value - failing with useful report if it isn't.
        /// </summary>
        /// <param name="personFirstName">First Name of person to verify</param>
        /// <param name="personLastName">Last Name of person to verify</param>
        /// <param name="dbColumnName">Name of the column in the Person table to check</param>
        /// <param name="expectedValue">Expected value from the column specified</param>
        public static void AssertPersonValuesAreEqual(string personFirstName, string personLastName, string dbColumnName, string expectedValue)
        {
            // The assertion passes when the normalized database value equals expectedValue.
            // Message is filled only on a mismatch, where it names the column, the person and the
            // database used.
            var result = CheckColumnIsEqualInPersonTable(personFirstName, personLastName, dbColumnName, expectedValue);
            Assert.AreEqual(result.Expected, result.Actual, result.Message);
        }

        private static ExpectedVsActualResult CheckColumnIsEqualInPersonTable(string personFirstName, string personLastName, string dbColumnName, string expectedValue)
        {
            var columnFromDatabase = GetColumnValueFromPersonTable(personFirstName, personLastName, dbColumnName);
            // The string == check is ordinal and case-sensitive, and only the database side is
            // normalized. An expected GUID must therefore be upper case, and expected text must
            // have no surrounding spaces.
            if (columnFromDatabase.Value == expectedValue)
                return new ExpectedVsActualResult { Expected = expectedValue, Actual = columnFromDatabase.Value };
            return new ExpectedVsActualResult { Expected = expectedValue, Actual = columnFromDatabase.Value, Message = "Column:'" + dbColumnName + "' in Person table (First Name: '" + personFirstName + "', Last Name: '" + personLastName + "' - " + columnFromDatabase.DatabaseSummary + ")" };
        }

        private static TestDBResult GetColumnValueFromPersonTable(string firstName, string lastName, string column)
        {
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                string clm = "SELECT " + QuoteColumnName(column) + " FROM person WHERE last_name = @Lname and first_name=@Fname";
                string result = sqlConn.ExecuteSmartValue(clm, new SmartParam("@Lname", lastName), new SmartParam("@Fname", firstName)).GetString();
                Guid guidResult;
                string formattedResult;
                // GUID-shaped values are upper-cased so they compare regardless of how the
                // database formats their case. Other values are trimmed, so "Smith   " becomes
                // "Smith".
                if (Guid.TryParse(result, out guidResult))
                    formattedResult = result.ToUpper();
                else
                    formattedResult = result.Trim();

                // The summary records the DSN, database and server that produced the value, so a
                // failure message shows which database was read.
                string databaseSummary = string.Format("DSN: '{0}', NG Database: '{1}', NG Server Name: '{2}'", DBInfo.Instance.DSN, sqlConn.NGDatabase, sqlConn.NGServerName);
                return new TestDBResult { Value = formattedResult, DatabaseSummary = databaseSummary };
            }
        }

        /// <summary>
        /// Quotes a column name so that it can be safely placed in a SELECT statement.
        /// </summary>
        /// <param name="column">Column name</param>
        /// <returns>Bracket-quoted column name</returns>
        private static string QuoteColumnName(string column)
        {
            // Any closing bracket is doubled so it cannot end the quoted name early. For example,
            // "a]b" becomes "[a]]b]", and null becomes "[]".
            return "[" + (column ?? string.Empty).Replace("]", "]]") + "]";
        }

        public static Person GetPerson(Guid personId, AgentInfo agentInfo)
        {
            // The collection is loaded by person ID. The method returns its first entry, or null
            // when no person matches.
            PersonCollection persons = new PersonCollection(personId, agentInfo);
            if (persons.Count == 0) return null; else return persons[0];
        }

        /// <summary>
        /// Function to get the PAYER_ID from the PAYER_MSTR
        /// based on PAYER_NAME
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public static Guid GetPayerID(string name)
        {
            string sql;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // Looks up payer_mstr by exact payer_name and returns the ID converted by
                // GetSysGuid.
                sql = "SELECT payer_id FROM payer_mstr WHERE payer_name = @name ";
                return sqlConn.ExecuteSmartValue(sql, new SmartParam("@name", name)).GetSysGuid();
            }
        }

        /// <summary>
        /// Function to get the RESOURCE_ID from the RESOURCES
        /// based on DESCRIPTION
        /// </summary>
        /// <param name="desc"></param>
        /// <returns></returns>
        static Guid GetResourceID(string desc)
        {
            string sql;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // AddAppointment uses this lookup to find the resource rows for its members.
                sql = "SELECT resource_id FROM resources WHERE description = @desc ";
                return sqlConn.ExecuteSmartValue(sql, new SmartParam("@desc", desc)).GetSysGuid();
            }
        }

        /// <summary>
        /// Setup interface settings in local DB, which are needed for HL7 operations.
        /// </summary>
        /// <param name="agentInfo"></param>
        public static void SetupIntrfPractice(AgentInfo agentInfo)
        {
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // ExecuteNonQuery returns the number of affected rows, so a result of 0 means no
                // row exists yet for this external system and practice pair. Repeated runs
                // therefore take the UPDATE path and keep a single row.
                int ret = sqlConn.ExecuteNonQuery("UPDATE Intrf_Practice SET export_new_patient_ind = 'Y', export_update_patient_ind = 'Y', export_delete_charge_ind = 'Y', export_encounter_ind = 'Y', export_lab_order_ind = 'Y', export_medication_ind = 'Y', patient_synch_ind = 'N', log_enabled_ind = 'N', epm_gen_mrn_ind = 'N' WHERE external_system_id = @ext_system_id AND external_practice_id = @ext_practice_id ", new SmartParam("@ext_system_id", agentInfo.ExternalSystemID), new SmartParam("@ext_practice_id", "1.3.6.1.4.1.21367.2008.1.2.176"));
                if (ret == 0)
                {
                    // The insert sets export_charge_ind, which the update above leaves untouched.
                    // It also backdates effective_date to one year before the server's current
                    // date.
                    ret = sqlConn.ExecuteNonQuery("INSERT INTO Intrf_Practice ( enterprise_id, practice_id, external_system_id, external_practice_id, external_enterprise_id, export_charge_ind, export_new_patient_ind, export_update_patient_ind, export_delete_charge_ind, export_encounter_ind, export_lab_order_ind, export_medication_ind, created_by, modified_by, effective_date, epm_gen_mrn_ind, log_enabled_ind, patient_synch_ind, mpi_ext_sys_issuing_org, mpi_sending_facility, mpi_last_write_check) VALUES ( @enterprise_id, @practice_id, @ext_system_id, @ext_practice_id, '', 'Y', 'Y', 'Y', 'Y', 'Y', 'Y', 'Y', 0, 0, getdate() - 365, 'N', 'N', 'N', '', '', '') ", new SmartParam("@enterprise_id", "00001"), new SmartParam("@practice_id", "0001"), new SmartParam("@ext_system_id", agentInfo.ExternalSystemID), new SmartParam("@ext_practice_id", "1.3.6.1.4.1.21367.2008.1.2.176"));
                }
            }
        }
		#region Templates and Documents
        /// <summary>
        /// Add chief complaint and history of present illness templates to an encounter.
        /// </summary>
        /// <param name="agentInfo"></param>
        /// <param name="personID"></param>
        /// <param name="encounterID"></param>
        internal static void AddHPI(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            // The client is used only for the final Commit. Loading the encounter and building the
            // templates go through agentInfo, and encs[0] requires that the encounter ID exists.
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                EncounterCollection encs = new EncounterCollection(agentInfo, encounterID, false);
                TemplateCollection templates = new TemplateCollection(agentInfo, encs[0]);

                // Every template created here gets the same enterprise, practice, person and
                // encounter values, and the fields are then set by name through the indexer.
                Template chiefTemplate = templates.New("master_im");
                chiefTemplate.EnterpriseID = "00001";
                chiefTemplate.PracticeID = "0001";
                chiefTemplate.PersonID = personID;
                chiefTemplate.EncounterID = encounterID;
                chiefTemplate["chiefcomplaint1"] = new NGValue("Cardiac");
                chiefTemplate["chiefcomplaint2"] = new NGValue("Depression");
                templates.AddToCollection(chiefTemplate);

                Template hopiTemplate = templates.New("hopi");
                hopiTemplate.EnterpriseID = "00001";
                hopiTemplate.PracticeID = "0001";
                hopiTemplate.PersonID = personID;
                hopiTemplate.EncounterID = encounterID;
                hopiTemplate["detail1"] = new NGValue("Onset gradual.  There was radiation to left arm and neck.  Location was left side.  The patient describes it as tight.  Symptoms are aggravated by physical exertion and stress.  Relieving factors include rest.  Associated symptoms include chest pain, lightheadedness, fatigue, palpitations and sweating.  Pertinent negatives include confusion, dizziness, nausea, headache, nocturia, orthopnea and paroxysmal nocturnal dyspnea.");
                hopiTemplate["detail2"] = new NGValue("Date of initial visit for this episode: 02/11/2008.  This is the initial visit for a new episode.  Context: alcohol use, childhood abuse or neglect and medication: clonidine.  The symptoms are aggravated by conflict or stress at home or work and lack of sleep.  Relieving factors include conversing and rest.  She is experiencing anxious, fearful thoughts, irritable mood, fatigue or loss of energy, poor concentration, indecisiveness, restlessness or sluggishness and sleep disturbance.  Pertinent negatives include compulsive thoughts or behaviors, diminished interest or pleasure, feelings of guilt or worthlessness, hallucinations, manic episodes, panic attacks, significant change in appetite (weight loss or gain greater than 5%) or thoughts of death or suicide.  Patient has the symptoms of a major depressive episode.");
                // cc_number is stored as the numeric value 1, not as text.
                hopiTemplate["cc_number"] = new NGValue(1);
                templates.AddToCollection(hopiTemplate);

                Template histTemplate = templates.New("hopi_ex");
                histTemplate.EnterpriseID = "00001";
                histTemplate.PracticeID = "0001";
                histTemplate.PersonID = personID;
                histTemplate.EncounterID = encounterID;
                // The two hopi_ex rows share a template name, and each gets a fresh Guid SeqNo so
                // they remain separate instances.
                histTemplate.SeqNo = Guid.NewGuid();
                histTemplate["txt_chief_complaint"] = new NGValue("Chest paint");
                histTemplate["txt_note"] = new NGValue("Onset gradual.  There was radiation to left arm and neck.  Location was left side.  The patient describes it as tight.  Symptoms are aggravated by physical exertion and stress.  Relieving factors include rest.  Associated symptoms include chest pain, lightheadedness, fatigue, palpitations and sweating.  Pertinent negatives include confusion, dizziness, nausea, headache, nocturia, orthopnea and paroxysmal nocturnal dyspnea.");
                templates.AddToCollection(histTemplate);

                histTemplate = templates.New("hopi_ex");
                histTemplate.EnterpriseID = "00001";
                histTemplate.PracticeID = "0001";
                histTemplate.PersonID = personID;
                histTemplate.EncounterID = encounterID;
                histTemplate.SeqNo = Guid.NewGuid();
                // The escaped quotes put literal apostrophe and double-quote characters into the
                // stored text.
                histTemplate["txt_chief_complaint"] = new NGValue("I\'m seeing green 12\" humanoids");
                histTemplate["txt_note"] = new NGValue("Date of initial visit for this episode: 02/11/2008.  This is the initial visit for a new episode.  Context: alcohol use, childhood abuse or neglect and medication: clonidine.  The symptoms are aggravated by conflict or stress at home or work and lack of sleep.  Relieving factors include conversing and rest.  She is experiencing anxious, fearful thoughts, irritable mood, fatigue or loss of energy, poor concentration, indecisiveness, restlessness or sluggishness and sleep disturbance.  Pertinent negatives include compulsive thoughts or behaviors, diminished interest or pleasure, feelings of guilt or worthlessness, hallucinations, manic episodes, panic attacks, significant change in appetite (weight loss or gain greater than 5%) or thoughts of death or suicide.  Patient has the symptoms of a major depressive episode.");
                templates.AddToCollection(histTemplate);

                // All four templates are written together by this single Commit.
                templates.Commit(sqlConn);
            }
        }


        internal static void AddHistories(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // Loading the encounter by ID and indexing [0] require that the encounter already
                // exists.
                EncounterCollection encs = new EncounterCollection(agentInfo, encounterID, false);
                TemplateCollection templates = new TemplateCollection(agentInfo, encs[0]);

                Template historiesTemplate = templates.New("histories");
                historiesTemplate.EnterpriseID = "00001";
                historiesTemplate.PracticeID = "0001";
                historiesTemplate.PersonID = personID;
                historiesTemplate.EncounterID = encounterID;
                // The single histories field is set to the string "1" rather than to an NGValue
                // built explicitly as in AddHPI.
                historiesTemplate["pregnantNow"] = ("1");
                templates.AddToCollection(historiesTemplate);

                templates.Commit(sqlConn);
            }
        }



        public static Guid AddRTFDocument(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            Guid retValue = Guid.Empty;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // The RTF text is read as a string and later stored as ASCII bytes. Any non-ASCII
                // character in the fixture becomes '?' in Content.
                string doc = File.ReadAllText("TestFiles\\License.rtf");

                EncounterCollection encounters = new EncounterCollection(agentInfo, encounterID, false);

                DocumentCollection documents = new DocumentCollection(agentInfo, encounters[0]);
                Document document = documents.New();
                // The stored file name is built from the new document's own ID, for example
                // "<DocumentID>.doc", even though the format is RTF.
                document.DocumentFile = string.Format("{0}.doc", document.DocumentID.ToString());
                document.DocumentDescription = "UnitTests_RTF_Document";
                document.FileFormat = "RTF";
                document.Content = System.Text.Encoding.ASCII.GetBytes(doc);
                List<Guid> cats = new List<Guid>();
                // The "UnitTests" category ID is looked up through agentInfo.Lookup and attached
                // as the only category.
                cats.Add(agentInfo.Lookup.CategoryID("UnitTests"));
                document.Categories = cats;
                documents.AddToCollection(document);

                documents.Commit(sqlConn);

                // The document ID is read after Commit and returned, so callers get the ID of the
                // row just written.
                retValue = document.DocumentID;
            }

            return retValue;
        }

        public static Guid AddWRDDocument(AgentInfo agentInfo, Guid personID, Guid encounterID, string Type)
        {
            Guid retValue = Guid.Empty;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                // The Word fixture is stored as raw bytes, unchanged, and the caller's Type
                // argument becomes FileFormat.
                byte[] doc = File.ReadAllBytes("TestFiles\\TestDocImport.doc");

                EncounterCollection encounters = new EncounterCollection(agentInfo, encounterID, false);

                DocumentCollection documents = new DocumentCollection(agentInfo, encounters[0]);
                Document document = documents.New();
                document.DocumentFile = string.Format("{0}.doc", document.DocumentID.ToString());
                document.DocumentDescription = "UnitTests_Word_Document";
                document.FileFormat = Type;
                document.Content = doc;
                List<Guid> cats = new List<Guid>();
                cats.Add(agentInfo.Lookup.CategoryID("UnitTests"));
                document.Categories = cats;
                documents.AddToCollection(document);

                documents.Commit(sqlConn);

                retValue = document.DocumentID;
            }

            return retValue;
        }

        public static Guid AddDcXDocument(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            Guid retValue = Guid.Empty;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                EncounterCollection encounters = new EncounterCollection(agentInfo, encounterID, false);

                DocumentCollection documents = new DocumentCollection(agentInfo, encounters[0]);
                Document document = documents.New();
                // The file name ends in ".dcx", while Content comes from the License.docx fixture.
                document.DocumentFile = string.Format("{0}.dcx", document.DocumentID.ToString());
                document.DocumentDescription = "UnitTests_DCX_Document";
                document.FileFormat = "DCX";
                document.Content = File.ReadAllBytes("TestFiles\\License.docx");
                List<Guid> cats = new List<Guid>();
                cats.Add(agentInfo.Lookup.CategoryID("UnitTests"));
                document.Categories = cats;
                documents.AddToCollection(document);

                documents.Commit(sqlConn);
                retValue = document.DocumentID;
            }
            return retValue;
        }

        public static Guid AddPDFDocument(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            // This overload always tags the PDF with the "UnitTests" category.
            return AddPDFDocument(agentInfo, personID, encounterID, true);
        }

        public static Guid AddPDFDocument(AgentInfo agentInfo, Guid personID, Guid encounterID, bool addCategory)
        {
            Guid retValue = Guid.Empty;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
                byte[] doc = File.ReadAllBytes("TestFiles\\Test-2.pdf");

                EncounterCollection encounters = new EncounterCollection(agentInfo, encounterID, false);

                // Unlike the other document helpers, the PDF is stored through ImageCollection.
                // ImageFile is named from the new image's ID, and OrigImageFile keeps the relative
                // fixture path.
                ImageCollection images = new ImageCollection(agentInfo, encounters[0]);
                Image image = images.New();
                image.ImageFile = string.Format("{0}.pdf", image.ImageID.ToString());
                image.OrigImageFile = "TestFiles\\Test-2.pdf";
                image.ImageDescription = "UnitTests_PDF_Document";
                image.Content = doc;
                List<Guid> cats = new List<Guid>();
                // When addCategory is false, Categories is still set, to an empty list rather than
                // to null.
                if (addCategory)
                {
                    cats.Add(agentInfo.Lookup.CategoryID("UnitTests"));
                }
                image.Categories = cats;
                images.AddToCollection(image);

                images.Commit(sqlConn);
                // The image ID, not a document ID, is returned after the commit.
                retValue = image.ImageID;
            }
            return retValue;
        }

        public static Guid AddHEDDocument(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            Guid retValue = Guid.Empty;
            using (DatabaseClient sqlConn = CreateDBHelpersDatabaseClient())
            {
            	EncounterCollection encounters = new EncounterCollection(agentInfo, encounterID, false);

                DocumentCollection documents = new DocumentCollection(agentInfo, encounters[0]);
                Document document = documents.New();
                // The HED document also gets a ".doc" file name built from its ID. Its content is
                // the SampleHEDFile.doc fixture, read as raw bytes.
                document.DocumentFile = string.Format("{0}.doc", document.DocumentID.ToString());
                document.DocumentDescription = "UnitTests_HED_Document";
                document.FileFormat = "HED";
                document.Content = File.ReadAllBytes("TestFiles\\SampleHEDFile.doc");
                List<Guid> cats = new List<Guid>();
                cats.Add(agentInfo.Lookup.CategoryID("UnitTests"));
                document.Categories = cats;
                documents.AddToCollection(document);

                documents.Commit(sqlConn);
                retValue = document.DocumentID;
            }

            return retValue;
        }
		#endregion Templates and Documents
        #endregion Public
    }
}
