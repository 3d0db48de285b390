/*
 * Seeds and cleans patient-related rows in the database for interface unit tests. A patient is
 * created in a fixed order: AddPerson commits the person and stores it in agentInfo.ActivePerson,
 * AddChart then builds a chart from that active person, and a patient template is committed under
 * the person id. Removal helpers delete dependent rows before the rows their subqueries read. Most
 * methods open their own client through CreateDBHelpersDatabaseClient and dispose it in a using
 * block, while overloads taking a DatabaseClient let a caller run several steps on one client;
 * custom-field helpers bracket-quote a caller-named column through QuoteColumnName.
 */
using System;
using Symphonia3Net.Helpers;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Core.Global.Authentication;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Runs on the caller's client, so the delete shares that client's connection rather than
        /// opening a new one; it removes every relationship row keyed by the given person id.
        /// </summary>
        public static void DeleteAllRelationshipsForPerson(DatabaseClient db, Guid id)
        {
            db.ExecuteNonQuery("DELETE FROM person_relationship WHERE person_id = PID", new SmartParam("PID", id));
        }

        /// <summary>
        /// Opens and disposes its own client and deletes the export message rows matching the given
        /// message id.
        /// </summary>
        public static void RemoveErx(Guid erxID)
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                db.ExecuteNonQuery("DELETE FROM erx_msg_export WHERE message_id = ID", new SmartParam("ID", erxID));
            }
        }
         /// <summary>
         /// Convenience overload that opens a client, delegates to the client-taking overload and
         /// disposes the client when done.
         /// </summary>
         public static void RemoveEPMDocument(Guid personID)
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                RemoveEPMDocument(db, personID);                      
            }
        }

        /// <summary>
        /// The image id is read before the notes are deleted, because the lookup goes through the
        /// notes row and would find nothing afterwards.
        /// </summary>
        public static void RemoveEPMDocument(DatabaseClient db, Guid personID)
        {
            Guid imageId = Guid.Empty;
            // Only non-deleted notes ('N') are searched, and a single scalar value comes back, so
            // at most one image is removed per call.
            NGValue imageIDObj = db.ExecuteSmartValue("SELECT image_id FROM notes WHERE person_id = @personID AND delete_ind = 'N'",
                new SmartParam("@personID", personID));
            // When the value is not a GUID, no image delete runs and only the notes delete below
            // happens.
            if (imageIDObj.IsGUID)
            {
                imageId = imageIDObj.GetSysGuid();
                db.ExecuteNonQuery("DELETE FROM images WHERE image_id = imageID", new SmartParam("imageID", imageId));
            }
            // Deletes every note row for the person, including rows already flagged as deleted,
            // since this statement has no delete_ind filter.
            db.ExecuteNonQuery("DELETE FROM notes WHERE person_id = ID", new SmartParam("ID", personID));
        }

        /// <summary>
        /// Opens a client, runs the client-taking overload on it and disposes it afterwards.
        /// </summary>
        public static void CleanPatientNote(Guid personID)
        {
                using (DatabaseClient db = CreateDBHelpersDatabaseClient())
                {
                    CleanPatientNote(db, personID);
                }
        }

        /// <summary>
        /// Walks every patient_notes row of the person; for each row, the binary data is removed
        /// first and then the note itself.
        /// </summary>
        public static void CleanPatientNote(DatabaseClient db, Guid personID)
        {
                string sqlString = string.Format("SELECT seq_no from patient_notes WHERE person_id = @personID");                                
                using (SmartDataTable noteIds = new SmartDataTable(sqlString, db, new SmartParam("@personID", personID)))
                {
                    // The count is taken once before the loop, so the rows iterated are the ones
                    // read by this query; deletes inside the loop do not change the table already
                    // loaded.
                    int count = noteIds.Count;
                    for (int i = 0; i < count; i++)
                    {
                        // seq_no is read as a GUID and reused as the key for both the binary data
                        // cleanup and the note delete.
                        Guid seqNo = noteIds[i]["seq_no"].GetSysGuid();
                        // Must run before the patient_notes delete on the next line, because
                        // CleanBinaryDataNote finds note_id through this same seq_no row.
                        CleanBinaryDataNote(db, seqNo);
                        db.ExecuteNonQuery("DELETE from patient_notes WHERE seq_no = @seqNo ", new SmartParam("@seqNo", seqNo));
                    }
                }
        }

        /// <summary>
        /// cleans binary data
        /// </summary>
        static void CleanBinaryDataNote(DatabaseClient db, Guid seqNo)
        {
            // Looks up the note_id of one patient_notes row by seq_no, then deletes the matching
            // binarydatanote rows; nothing is deleted when the lookup is null or empty.
            Guid noteId = Guid.Empty;
            NGValue NoteIDObj = db.ExecuteSmartValue("SELECT note_id FROM patient_notes WHERE seq_no = @seqNo",
                new SmartParam("@seqNo", seqNo));
            if (false == NoteIDObj.IsNullOrEmpty)
            {
                noteId = NoteIDObj.GetSysGuid();
                db.ExecuteNonQuery("DELETE from binarydatanote WHERE note_id = @noteId ", new SmartParam("@noteId", noteId));
                
            }
        }
        
        /// <summary>
        /// Removes the medication cross-reference rows matching both the external system id and the
        /// internal record id; both must match for a row to be deleted.
        /// </summary>
        public static void RemoveMedicationXRef(string extSysID, string internalID)
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                db.ExecuteNonQuery("DELETE FROM intrf_patmed_xref WHERE external_system_id = @ext_system_id AND internal_rec_id = @int_rec_id",
                    new SmartParam("@ext_system_id", extSysID),
                    new SmartParam("@int_rec_id", internalID));
            }
        }

        /// <summary>
        /// Uses the fixed practice id "0001", the same practice id passed to the ChartCollection
        /// constructor in AddChartForSpecifiedPractice.
        /// </summary>
        public static void RemoveStorageLocations()
        {
            RemoveStorageLocationsForSpecifiedPractice("0001");
        }

        /// <summary>
        /// Removes the document and image storage rows a practice points to, then clears both
        /// pointers on practice_emr.
        /// </summary>
        public static void RemoveStorageLocationsForSpecifiedPractice(string practiceId)
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // The two storage deletes must run before the UPDATE below, because their
                // subqueries read document_storage_id and image_storage_id, which the UPDATE sets
                // to NULL.
                db.ExecuteNonQuery("DELETE FROM storage WHERE storage_id IN (SELECT document_storage_id FROM practice_emr WHERE practice_id = @practiceID)", new SmartParam("@practiceID", practiceId));
                db.ExecuteNonQuery("DELETE FROM storage WHERE storage_id IN (SELECT image_storage_id FROM practice_emr WHERE practice_id = @practiceID)", new SmartParam("@practiceID", practiceId));
                // Clears the references so practice_emr no longer points at the storage rows just
                // deleted.
                db.ExecuteNonQuery("UPDATE practice_emr SET document_storage_id = NULL, image_storage_id = NULL WHERE practice_id = @practiceID", new SmartParam("@practiceID", practiceId));
            }
        }

        /// <summary>
        /// Deletes a workflow task with given task subject
        /// </summary>
        /// <param name="taskSubject">task subject of the task you want to delete</param>
        public static void RemoveWorkflowTasks(string taskSubject)
        {
            // Opens a client, delegates to the client-taking overload, then disposes the client.
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                RemoveWorkflowTasks(db, taskSubject);
            }
        }

        /// <summary>
        /// Deletes a workflow task with given task subject
        /// </summary>
        /// <param name="db">databaseClient to use for database call</param>
        /// <param name="taskSubject">task subject of the task you want to delete</param>
        public static void RemoveWorkflowTasks(DatabaseClient db, string taskSubject)
        {
            // A null or empty subject falls back to "Unit Test", so calling with no subject still
            // deletes the tasks under that default subject.
            if (string.IsNullOrEmpty(taskSubject))
                taskSubject = "Unit Test";

            // Assignment, group and category rows are deleted first, each selecting task ids
            // through user_todo_list; the parent rows go last, since deleting them earlier would
            // leave these subqueries matching nothing.
            db.ExecuteNonQuery("DELETE FROM todo_assign WHERE task_id IN (SELECT task_id FROM user_todo_list WHERE task_subj = @task_subj)",
                new SmartParam("@task_subj", taskSubject));
            db.ExecuteNonQuery("DELETE FROM group_assign WHERE task_id IN (SELECT task_id FROM user_todo_list WHERE task_subj = @task_subj)",
                new SmartParam("@task_subj", taskSubject));
            db.ExecuteNonQuery("DELETE FROM todo_categ_xref WHERE task_id IN (SELECT task_id FROM user_todo_list WHERE task_subj = @task_subj)",
    new SmartParam("@task_subj", taskSubject));
            db.ExecuteNonQuery("DELETE FROM user_todo_list WHERE task_subj = @task_subj",
                new SmartParam("@task_subj", taskSubject));
        }

        /// <summary>
        /// Adds a patient with chart, patient record and race to the DB
        /// </summary>
        /// <param name="agentInfo">web agent info</param>
        /// <param name="lastName">patient's last name</param>
        /// <param name="firstName">patient's first name</param>
        /// <param name="includeMultipleRace">should include multiple race</param>  
        /// <returns>added person Id (guid)</returns>
        public static Guid AddPatient(AgentInfo agentInfo, string lastName, string firstName, bool includeMultipleRace = false)
        {
            // Returns the new person id; the client opened here is used only to commit the patient
            // template, while AddPerson and AddChart open their own clients.
            Guid personId = Guid.Empty;

            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {    
                // AddPerson must run before AddChart, because AddChart builds the chart from
                // agentInfo.ActivePerson rather than from a passed person.
                personId = AddPerson(agentInfo, lastName, firstName);
             
                // Reloads the person by id so the Person object can be handed to AddPersonRace
                // further down.
                PersonCollection pc = new PersonCollection(personId, agentInfo);
                Person person = pc[0] as Person;

                DBHelpers.AddChart(agentInfo, lastName);

                // The collection is loaded with the patient_ rows for this person id;
                // New("patient") adds a fresh record to it, keyed by the upper-case person id
                // string.
                TemplateCollection pTempCol = new TemplateCollection(agentInfo, "patient",
                    "SELECT * FROM patient_ WHERE person_id = @person_id", new SmartParam("@person_id", personId));
                Template pTemplate = pTempCol.New("patient");
                // Enterprise "00001", practice from the agent's Practice_Id option, and user 0 for
                // created_by and modified_by; the remaining fields are fixed emergency-contact
                // test values.
                pTemplate["enterprise_id"] = "00001";
                pTemplate["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                pTemplate["created_by"] = 0;
                pTemplate["modified_by"] = 0;
                pTemplate["person_id"] = personId.ToString().ToUpper();
                pTemplate["emer_last"] = "Emergency";
                pTemplate["emer_first"] = "Contact";
                pTemplate["emer_mi"] = "W";
                pTemplate["emer_relation"] = "Spouse";
                pTemplate["emer_addr1"] = "467 Springfield Dr";
                pTemplate["emer_addr2"] = "Apt 1234";
                pTemplate["emer_city"] = "Springfield";
                pTemplate["emer_state"] = "PA";
                pTemplate["emer_zip"] = "12345";
                pTemplate["emer_phone"] = "5555550100";
                pTemplate["emer_work_phone"] = "5555550101";
                pTemplate["emer_altphone"] = "5555550102";
                pTempCol.AddToCollection(pTemplate);
                // Commits the patient template on this method's client; the person and chart were
                // already committed by their own helpers.
                pTempCol.Commit(db);

                //Add Person Race
                DBHelpers.AddPersonRace(agentInfo, person, "Asian", 1);//Add first race.
                // A second race with order 2 is added only on request; otherwise the patient has
                // the single race added just above.
                if (includeMultipleRace)
                {
                    DBHelpers.AddPersonRace(agentInfo, person, "Native American Indian", 2);//Add another race.
                }
            }
            return personId;
        }

        /// <summary>
        /// Adds a birth history record for the given encounter
        /// </summary>
        /// <param name="agentInfo">web agent info</param>
        /// <param name="personId">patient's person Id</param>
        /// <param name="encId">encounter Id</param>
        /// <param name="multipleBirthValue">multiple births value</param>
        /// <param name="birthOrder">birth order</param>
        public static void AddBirthHistory(AgentInfo agentInfo, Guid personId, Guid encId, string multipleBirthValue = "No", int birthOrder = 0)
        {
            // Loads the encounter by encId and builds a birth_hx template bound to it; the person
            // id and encounter id are stored as upper-case GUID strings.
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                EncounterCollection ecs = new EncounterCollection(agentInfo, encId, false);
                Encounter encounter = ecs[0] as Encounter;

                TemplateCollection namTempCol = new TemplateCollection(agentInfo, encounter);
                Template namTemplate = namTempCol.New("birth_hx");
                namTemplate["enterprise_id"] = "00001";
                namTemplate["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                namTemplate["created_by"] = 0;
                namTemplate["modified_by"] = 0;
                namTemplate["person_id"] = personId.ToString().ToUpper();
                namTemplate["enc_id"] = encId.ToString().ToUpper();
                // The defaults "No" and 0 give a single-birth record unless the caller passes
                // other values.
                namTemplate["opt_multiple_births"] = multipleBirthValue;
                namTemplate["txt_birth_order"] = birthOrder;
                namTempCol.AddToCollection(namTemplate);
                // Commits on this method's client, which is disposed when the using block ends.
                namTempCol.Commit(db);
            }
        }

        /// <summary>
        /// Adds a patient with the given date of birth, chart, patient record and race to the DB
        /// </summary>
        /// <param name="agentInfo">web agent info</param>
        /// <param name="firstName">patient's first name</param>
        /// <param name="dob">patient's DOB</param>
        /// <returns>added person Id (guid)</returns>
        static public Guid AddPatientWithDOB(AgentInfo agentInfo, string firstName, string dob)
        {
            // Same flow as AddPatient, but the person comes from AddPersonWithDOB, the chart
            // contact uses Helpers.LastName, emer_altphone is not set and only one race is added.
            Guid personId = Guid.Empty;

            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {

                personId = AddPersonWithDOB(agentInfo, firstName, dob);

                PersonCollection pc = new PersonCollection(personId, agentInfo);
                Person person = pc[0] as Person;

                // The chart contact's last name comes from Helpers.LastName because this overload
                // takes no last name.
                DBHelpers.AddChart(agentInfo, Helpers.LastName);

                TemplateCollection pTempCol = new TemplateCollection(agentInfo, "patient",
                    "SELECT * FROM patient_ WHERE person_id = @person_id", new SmartParam("@person_id", personId));
                Template pTemplate = pTempCol.New("patient");
                pTemplate["enterprise_id"] = "00001";
                pTemplate["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                pTemplate["created_by"] = 0;
                pTemplate["modified_by"] = 0;
                pTemplate["person_id"] = personId.ToString().ToUpper();
                pTemplate["emer_last"] = "Emergency";
                pTemplate["emer_first"] = "Contact";
                pTemplate["emer_mi"] = "W";
                pTemplate["emer_relation"] = "Spouse";
                pTemplate["emer_addr1"] = "467 Springfield Dr";
                pTemplate["emer_addr2"] = "Apt 1234";
                pTemplate["emer_city"] = "Springfield";
                pTemplate["emer_state"] = "PA";
                pTemplate["emer_zip"] = "12345";
                pTemplate["emer_phone"] = "5555550100";
                pTemplate["emer_work_phone"] = "5555550101";
                pTempCol.AddToCollection(pTemplate);
                // Commits the patient template on this method's client after the person and chart
                // already exist.
                pTempCol.Commit(db);

                //Add Person Race
                DBHelpers.AddPersonRace(agentInfo, person, "Asian", 1);//Add first race.
            }
            return personId;
        }

        /// <summary>
        /// Adds a patient with the given prefix and suffix, chart and patient record to the DB
        /// </summary>
        /// <param name="agentInfo">web agent info</param>
        /// <param name="lastName">patient's last name</param>
        /// <param name="firstName">patient's first name</param>
        /// <param name="prefixId">prefix Id</param>
        /// <param name="suffixId">suffix Id</param>
        /// <returns>added person Id (guid)</returns>
        static public Guid AddPatient(AgentInfo agentInfo, string lastName, string firstName, string prefixId, string suffixId)
        {
            // Same sequence as the first AddPatient, but the person carries the given prefix and
            // suffix ids, and no race rows are added.
            Guid personId = Guid.Empty;

            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // Goes through the five-argument AddPerson, which sets agentInfo.ActivePerson
                // before AddChart reads it below.
                personId = AddPerson(agentInfo, lastName, firstName, prefixId, suffixId);

                PersonCollection pc = new PersonCollection(personId, agentInfo);
                Person person = pc[0] as Person;

                DBHelpers.AddChart(agentInfo, lastName);

                TemplateCollection pTempCol = new TemplateCollection(agentInfo, "patient",
                    "SELECT * FROM patient_ WHERE person_id = @person_id", new SmartParam("@person_id", personId));
                Template pTemplate = pTempCol.New("patient");
                pTemplate["enterprise_id"] = "00001";
                pTemplate["practice_id"] = agentInfo.Options["Practice_Id"].GetString();
                pTemplate["created_by"] = 0;
                pTemplate["modified_by"] = 0;
                pTemplate["person_id"] = personId.ToString().ToUpper();
                pTemplate["emer_last"] = "Emergency";
                pTemplate["emer_first"] = "Contact";
                pTemplate["emer_mi"] = "W";
                pTemplate["emer_relation"] = "Spouse";
                pTemplate["emer_addr1"] = "467 Springfield Dr";
                pTemplate["emer_addr2"] = "Apt 1234";
                pTemplate["emer_city"] = "Springfield";
                pTemplate["emer_state"] = "PA";
                pTemplate["emer_zip"] = "12345";
                pTemplate["emer_phone"] = "5555550100";
                pTemplate["emer_work_phone"] = "5555550101";
                pTempCol.AddToCollection(pTemplate);
                // Commits the patient template; returning personId afterwards lets callers use it
                // for later lookups or cleanup.
                pTempCol.Commit(db);
            }
            return personId;
        }
        /// <summary>
        /// Builds one Person with fixed demographic test values, commits it, records it as the
        /// agent's active person and returns its id.
        /// </summary>
        static public Guid AddPerson(AgentInfo agentInfo, string lastName, string firstName, string prefixId, string suffixId)
        {

            Guid personId = Guid.Empty;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                PersonCollection pc = new PersonCollection(agentInfo);
                Person person = pc.New();
                person.PracticeID = agentInfo.Options["Practice_Id"].GetString();
                person.EnterpriseID = "00001";
                person.FirstName = firstName;
                person.LastName = lastName;
                person.MiddleName = "Anne";
                person.DateOfBirth = "19500101";
                person.MaritalStatus = "M";
                person.Sex = "M";
                person.Ssn = "999999999";
                person.AddressLine1 = "795 Springfield Road";
                person.AddressLine2 = "GalraNo Healthcare";
                person.City = "Springfield";
                person.Zip = "12345";
                person.State = "PA";
                person.Country = "United States";
                // Country and address type ids are looked up by name from the master lists, so the
                // text value and its id stay in step.
                person.CountryId = GetMstrListsID("country",person.Country);
                person.AddressType = "Office";
                person.AddressTypeID = GetMstrListsID("address_type", person.AddressType);
                person.EmailAddress = "me@mail.example";
                person.HomePhone = "5555550103";
                person.CellPhone = "5555550104";
                // A new Random seeded from the current tick count, truncated to int, supplies a
                // non-negative number used as this person's other id.
                person.OtherIdNumber = new Random((int)DateTime.Now.Ticks).Next().ToString();
                person.PrimarycareProvId = ProviderId;

                person.MothersMaidenName = "smith";
                person.EthnicityId = new Guid("2C2703BC-68B5-4511-A7EE-BE5E0D89B3A0");
                person.ReligionId = new Guid("587C05C1-3E5A-477C-80DE-BA956765C829");
                person.LanguageId = new Guid("502637EB-949A-4808-9475-176E7DAA15E6");
                // Both strings must be valid GUID text: new Guid throws ArgumentNullException on
                // null and FormatException on a badly formed string, before anything is committed.
                person.SuffixID = new Guid(suffixId);
                person.PrefixID = new Guid(prefixId);

                pc.AddToCollection(person);
                pc.Commit(db);
                // PersonID is read after Commit and is the value the method returns.
                personId = person.PersonID;
				
				// Sets the shared active person, which AddChart, UpdateActivePersonPractice and
				// AddCustomFields read; callers must run this before those helpers.
				agentInfo.ActivePerson = person; 
                
            }
            return personId;
        }


        /// <summary>
        /// Creates a chart for the active person
        /// </summary>
        /// <param name="agentInfo">Agent info object</param>
        /// <param name="contactPersonLastName">Contact person last name</param>
        /// <returns>chart collection</returns>
        public static ChartCollection AddChart(AgentInfo agentInfo, string contactPersonLastName)
        {
            // An empty practice id sends AddChartForSpecifiedPractice down its default branch,
            // which uses the active person's practice.
            return AddChartForSpecifiedPractice(agentInfo, contactPersonLastName, "");
        }

        /// <summary>
        /// Requires agentInfo.ActivePerson to be a Person, since its fields are dereferenced. A
        /// blank or whitespace practiceId uses the person's practice and AddContactPerson; any
        /// other value sets that practice on the chart and its contact person.
        /// </summary>
        public static ChartCollection AddChartForSpecifiedPractice(AgentInfo agentInfo, string contactPersonLastName, string practiceId)
        {
            
            Person person = agentInfo.ActivePerson as Person;
            // The collection is created with the fixed ids "00001" and "0001" whichever practiceId
            // is passed; only the chart's own PracticeID follows the branch below.
            ChartCollection cc = new ChartCollection(person, "00001", "0001", agentInfo);
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                Chart chart = cc.New();
                chart.EnterpriseID = person.EnterpriseID;
                if (string.IsNullOrWhiteSpace(practiceId))
                {
                    chart.PracticeID = person.PracticeID;
                    chart.ContactPersonId = AddContactPerson(agentInfo, contactPersonLastName, "ContactPerson"); 
                }
                else
                {
                    chart.PracticeID = practiceId;
                    chart.ContactPersonId = AddContactPersonForSpecifiedPractice(agentInfo, contactPersonLastName, "ContactPerson", practiceId);
                }
                chart.PersonID = person.PersonID;
                // The patient is made their own guarantor, with guarantor type "P" and the same id
                // as PersonID.
                chart.GuarID = chart.PersonID;
                chart.GuarType = "P";
                // Every chart made here gets the same medical record number and the shared
                // LocationId as its default location.
                chart.MedRecNbr = "000000000001";
                chart.DefaultLocationId = LocationId;
                cc.AddToCollection(chart);
                cc.Commit(db);               
            }

            (agentInfo.ActivePerson as Person).ChartCollection = cc;
            return cc;
        }

        /// <summary>
        /// Changes PracticeID on the active person object and stores it back; a later AddChart call
        /// with a blank practice id then uses this practice.
        /// </summary>
        public static void UpdateActivePersonPractice(AgentInfo agentInfo, string practiceId)
        {
            Person person = agentInfo.ActivePerson as Person;
            person.PracticeID = practiceId;
            agentInfo.ActivePerson = person;
        }

        /// <summary>
        /// Writes one custom field for the active person. With no active Person it returns without
        /// doing anything, and any fieldType other than the two cases is ignored.
        /// </summary>
        public static void AddCustomFields(AgentInfo agentInfo, string fieldType, string fieldValue, string fieldColumn)
        {
            Person person = agentInfo.ActivePerson as Person;
            if (person == null)
                return;

            switch (fieldType)
            {
                // "user_defined" writes fieldValue directly into the named column of the patient
                // table and records the agent's UserID as modified_by.
                case "user_defined":
                    using (DatabaseClient db = CreateDBHelpersDatabaseClient())
                    {
                        // The column name cannot be a parameter, so it is concatenated after
                        // QuoteColumnName brackets it; the value, person id and user id still go
                        // in as parameters.
                        db.ExecuteNonQuery("Update patient set " + QuoteColumnName(fieldColumn) + " = @field_value, modified_by =@modifiedBy  where person_id=@personId",
                            new SmartParam("@personId", person.PersonID),
                            new SmartParam("@field_value", fieldValue),
                            new SmartParam("@modifiedBy", agentInfo.UserID));
                    }
                    break;
                // "client_defined" first turns the external value into an internal record id
                // through intrf_mstr_lists, where code_type is the column name and the external
                // system id is "2210".
                case "client_defined":
                    using (DatabaseClient db = CreateDBHelpersDatabaseClient())
                    {
                        Guid recId = db.ExecuteSmartValue("Select internal_rec_id from intrf_mstr_lists where code_type=@fieldColumn and external_system_id=@external_system_id and external_rec_id =@field_value",
                            new SmartParam("@field_value", fieldValue),
                            new SmartParam("@fieldColumn", fieldColumn),
                            new SmartParam("@external_system_id", "2210")).GetSysGuid();
                        // When the lookup yields Guid.Empty, the method returns and writes nothing
                        // to person_ud.
                        if (recId == Guid.Empty)
                            return;

                        // The person_ud column is the field name plus "_id", so a fieldColumn of
                        // "shoe" targets "[shoe_id]".
                        using (SmartDataTable sdt = new SmartDataTable("SELECT " + QuoteColumnName(fieldColumn + "_id") + " from person_ud  where person_id =@personId", db,
                            new SmartParam("@personId", person.PersonID)))
                        {
                            // With no person_ud row yet, one is inserted carrying only this field;
                            // otherwise the existing row is updated, so repeat calls never add a
                            // second row.
                            if (sdt.Count == 0)
                            {
                                db.ExecuteNonQuery("insert into person_ud (person_id, " + QuoteColumnName(fieldColumn + "_id") + " ,created_by, modified_by) values(@personID, @internal_rec_id, @createdBy, @modifiedBy)",
                                    new SmartParam("@personID", person.PersonID),
                                    new SmartParam("@internal_rec_id", recId),
                                    new SmartParam("@createdBy", agentInfo.UserID),
                                    new SmartParam("@modifiedBy", agentInfo.UserID));
                            }
                            else
                            {
                                db.ExecuteNonQuery("Update person_ud set " + QuoteColumnName(fieldColumn + "_id") + " = @internal_rec_id, modified_by =@modifiedBy  where person_id=@personId",
                                   new SmartParam("@personId", person.PersonID),
                                   new SmartParam("@internal_rec_id", recId),
                                   new SmartParam("@modifiedBy", agentInfo.UserID));
                            }
                        }
                    }
                    break;
                default:
                    //Nothing
                    break;
            }
        }

        /// <summary>
        /// Writes one encounter custom field with user 0 as modifier; unknown field types are
        /// ignored. Unlike AddCustomFields, the client_defined branch stores the raw value with no
        /// master-list lookup.
        /// </summary>
        public static void AddEncounterCustomFields( Guid encId, string fieldType, string fieldValue, string fieldColumn)
        {

            switch (fieldType)
            {
                case "user_defined":
                    using (DatabaseClient db = CreateDBHelpersDatabaseClient())
                    {
                        // Updates the named column on patient_encounter for the given encounter
                        // id; the column is bracket-quoted because it cannot be passed as a
                        // parameter.
                        db.ExecuteNonQuery("Update patient_encounter set " + QuoteColumnName(fieldColumn) + " = @field_value, modified_by =@modifiedBy  where enc_id=@encId",
                            new SmartParam("@encId", encId),
                            new SmartParam("@modifiedBy", 0),
                            new SmartParam("@field_value",fieldValue));
                    }
                    break;
                case "client_defined":
                    using (DatabaseClient db = CreateDBHelpersDatabaseClient())
                    {
                        // Checks whether encounters_ud_specific already has a row for this
                        // encounter, to choose between insert and update.
                        using (SmartDataTable sdt = new SmartDataTable("SELECT * from encounters_ud_specific  where enc_id =@encId", db,
                            new SmartParam("@encId", encId)))
                        {
                            if (sdt.Count == 0)
                            {
                                // A new row must carry the encounter's practice, so practice_id is
                                // copied from patient_encounter before inserting.
                                string practiceId = db.ExecuteSmartValue("SELECT practice_id From patient_encounter where enc_id =@encId ",
                                    new SmartParam("@encId", encId)).GetString();
                                
                                db.ExecuteNonQuery("insert into encounters_ud_specific (practice_id, enc_id, " + QuoteColumnName(fieldColumn) + " ,created_by, modified_by) values(@practiceId,@encId, @FieldValue,@createdBy, @modifiedBy)",
                                    new SmartParam("@practiceId",practiceId),
                                    new SmartParam("@encId", encId),
                                    new SmartParam("@FieldValue", fieldValue),
                                    new SmartParam("@createdBy", 0),
                                    new SmartParam("@modifiedBy", 0));
                            }
                            else
                            {
                                // Updates the existing row in place, so repeated calls change the
                                // value rather than adding rows.
                                db.ExecuteNonQuery("Update encounters_ud_specific set " + QuoteColumnName(fieldColumn) + "= @FieldValue, modified_by =@modifiedBy  where enc_id =@encId",
                                  new SmartParam("@encId", encId),
                                  new SmartParam("@FieldValue",fieldValue),
                                  new SmartParam("@modifiedBy", 0));
                            }
                        }
                    }
                    break;
                default:
                    //Nothing
                    break;
            }
        }

        /// <summary>
        /// Finds the encounter of the person with last name Helpers.LastName and first name
        /// 'Run_ADTA08_withCustomSegments', then reads the named column from the table chosen by
        /// fieldType.
        /// </summary>
        public static string GetEncounterCustomFields(string fieldType, string fieldColumn)
        {
            Guid encId = Guid.Empty;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // This lookup uses its own client, which is disposed before the field read opens a
                // second one.
                encId = db.ExecuteSmartValue("Select  enc_id from patient_encounter where person_id in (select person_id from person where last_name= @machineName and first_name='Run_ADTA08_withCustomSegments')",
                    new SmartParam("@machineName", Helpers.LastName)).GetSysGuid();
            }
            string fieldValue = string.Empty;
            switch (fieldType)
            {
                case "user_defined":
                    using (DatabaseClient db = CreateDBHelpersDatabaseClient())
                    {
                        fieldValue = db.ExecuteSmartValue("Select " + QuoteColumnName(fieldColumn) + " from patient_encounter  where enc_id=@encId", new SmartParam("@encId", encId)).ToString();
                    }
                    break;
                case "client_defined":
                    using (DatabaseClient db = CreateDBHelpersDatabaseClient())
                    {
                        fieldValue = db.ExecuteSmartValue("Select " + QuoteColumnName(fieldColumn) + " from encounters_ud_specific  where enc_id=@encId", new SmartParam("@encId", encId)).ToString();
                    }
                    break;
                // An unknown field type returns an empty string without reading the database.
                default:
                    fieldValue = string.Empty;
                    break;
            }
            return fieldValue;
        }

        /// <summary>
        /// Reads the named column from the patient_procedure row matching both the person and the
        /// encounter; both ids are passed as parameter strings.
        /// </summary>
        public static string GetPatientProcedureFields(string fieldColumn, string personId, string encId)
        {
            string fieldValue = string.Empty;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                fieldValue = db.ExecuteSmartValue("Select " + QuoteColumnName(fieldColumn) + " from patient_procedure  where person_id =@personId and enc_id=@EncID",
                    new SmartParam("@personId", personId),
                    new SmartParam("@EncID", encId)).GetString();
            }
            return fieldValue;
        }

        /// <summary>
        /// Reads the named column from Unittest_Case_Mgt_Template_ for the case of the person whose
        /// first name is "Run_ADTZ01_withCustomSegment".
        /// </summary>
        public static string GetCaseCustomFields(string fieldColumn)
        {
            Guid caseId; 
            string fieldValue;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                // getCaseId opens its own client; the client opened here is used only for the
                // field read on the next line.
                caseId = getCaseId("Run_ADTZ01_withCustomSegment");

                fieldValue = db.ExecuteSmartValue("Select " + QuoteColumnName(fieldColumn) + " from Unittest_Case_Mgt_Template_  where casemgt_case_id=@caseId",
                    new SmartParam("@caseId", caseId)).ToString();
                
            }
            return fieldValue;
        }

        /// <summary>
        /// Finds the case id through patient_case for the person with last name Helpers.LastName
        /// and the given first name.
        /// </summary>
        internal static Guid getCaseId(string firstName)
        {
            Guid caseId;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                caseId = db.ExecuteSmartValue("Select  casemgt_case_id from patient_case where person_id in (select person_id from person where last_name= @machineName and first_name=@firstName)",
                    new SmartParam("@firstName", firstName),
                    new SmartParam("@machineName", Helpers.LastName)).GetSysGuid();
            }
            return caseId;
        }

        /// <summary>
        /// Repeats the getCaseId lookup inline for the fixed first name, then deletes that case's
        /// template rows on the same client.
        /// </summary>
        public static void DeleteCaseCustomFields()
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                Guid caseId = db.ExecuteSmartValue("Select  casemgt_case_id from patient_case where person_id in (select person_id from person where last_name= @machineName and first_name='Run_ADTZ01_withCustomSegment')",
                    new SmartParam("@machineName", Helpers.LastName)).GetSysGuid();

                db.ExecuteNonQuery("Delete From Unittest_Case_Mgt_Template_  where casemgt_case_id=@caseId",
                    new SmartParam("@caseId", caseId));
            }
        }

        /// <summary>
        /// Maps an external id to a person id through person_external_xref, matching only rows with
        /// external system id "2210".
        /// </summary>
        public static Guid getPersonId(string externalId)
        {
            Guid personId;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                personId = db.ExecuteSmartValue("Select person_id FROM person_external_xref WHERE external_id=@externalID and external_system_id=@externalSystemID",
                    new SmartParam("@externalID", externalId), new SmartParam("@externalSystemID", "2210")).GetSysGuid();
            }
            return personId;
        }

        /// <summary>
        /// Resolves the person through getPersonID with the first name, then reads
        /// same_similar_symp_date from that person's patient_encounter row as a string.
        /// </summary>
        public static string getSimilarillnessDate(string FirstName)
        {
            Guid personId;
            string SimilarIllnessDate;
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                personId = getPersonID(FirstName);
                SimilarIllnessDate = db.ExecuteSmartValue("Select same_similar_symp_date from patient_encounter where person_id= @personID", new SmartParam("@personID", personId)).GetString();
            }
            return SimilarIllnessDate;
        }

        /// <summary>
        /// Brackets a column name and doubles any "]" in it, so "a]b" becomes "[a]]b]" and the name
        /// stays one identifier; null is treated as empty, giving "[]".
        /// </summary>
        private static string QuoteColumnName(string columnName)
        {
            return "[" + (columnName ?? string.Empty).Replace("]", "]]") + "]";
        }

    }

}
