/*
 * Test helpers that create, read and remove encounter, queue entry, immunization, cross-reference,
 * preference and consent data directly in the database. Every method that touches the database
 * opens its own DatabaseClient through CreateDBHelpersDatabaseClient and disposes it before
 * returning, so no connection is shared between calls. Overload chains fill in fixed defaults and
 * funnel into one worker per record type, which commits the record and returns its new identifier.
 * Encounter creation also replaces the encounter collection on the active person's first chart, so
 * code that reads agentInfo.ActivePerson afterwards sees the new encounter. The preference and
 * blob setters return the value that was stored before the change.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using System;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Removes the client-defined encounter values for one test person, found by first name and
        /// by a last name equal to this machine's name.
        /// </summary>
        public static void DeleteEncounterClientDefinedValues(string FirstName)
        {
            Guid encId = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The subquery matches only persons whose last_name equals
                // Environment.MachineName, so rows created under the same first name on another
                // machine are not selected. The single value read here is the enc_id that the
                // delete below uses.
                encId = dbClient.ExecuteSmartValue("Select  enc_id from patient_encounter where person_id in (select person_id from person where last_name= @machineName and first_name=@firstName)",
                    new SmartParam("@firstName", FirstName),
                    new SmartParam("@machineName", Environment.MachineName)).GetSysGuid();
                // Deletes by the enc_id found above; the filter on the person is not repeated
                // here.
                dbClient.ExecuteNonQuery("DELETE from encounters_ud_specific where enc_id =@encId", new SmartParam("@encId", encId));
            }
        }

        /// <summary>
        /// Shortest overload. It passes ERROR as the state, a null practice ID, no clinical,
        /// master-file or provider IDs, and stores InternalIrem as the entry's InternalMsg.
        /// </summary>
        public static Guid AddQueueEntry(AgentInfo agentInfo, Guid personID, Guid encounterID, Purpose purpose, string InternalIrem)
        {
            return AddQueueEntry(agentInfo, personID, encounterID, purpose, Guid.Empty, null, null, QueueEntryState.State.ERROR, null, InternalIrem, "", Guid.Empty);
        }
        /// <summary>
        /// Adds a queue entry in the default WAITING state with no master file ID.
        /// </summary>
        public static Guid AddQueueEntry(AgentInfo agentInfo, Guid personID, Guid encounterID, Purpose purpose, Guid clinicalID, string parameters)
        {
            return AddQueueEntry(agentInfo, personID, encounterID, purpose, clinicalID, parameters, null);
        }

        /// <summary>
        /// Routes through the state overload with WAITING, which then reads the practice from
        /// agentInfo.Options.
        /// </summary>
        public static Guid AddQueueEntry(AgentInfo agentInfo, Guid personID, Guid encounterID, Purpose purpose, Guid clinicalID, string parameters, string masterFileID)
        {
            return AddQueueEntry(agentInfo, personID, encounterID, purpose, clinicalID, parameters, masterFileID, QueueEntryState.State.WAITING);
        }

        /// <summary>
        /// Takes the practice from the agent's "Practice_Id" option and passes empty strings for
        /// the internal message and deleted flag, so neither is set on the entry.
        /// </summary>
        public static Guid AddQueueEntry(AgentInfo agentInfo, Guid personID, Guid encounterID, Purpose purpose, Guid clinicalID, string parameters, string masterFileID, QueueEntryState.State state)
        {
            return AddQueueEntry(agentInfo, personID, encounterID, purpose, clinicalID, parameters, masterFileID, state, agentInfo.Options["Practice_Id"].GetString(), "", "", Guid.Empty);
        }

        /// <summary>
        /// Worker for every AddQueueEntry overload. It builds one QueueEntry through a
        /// QueueEntryCollection bound to agentInfo, commits it, and returns the QueueID generated
        /// here.
        /// </summary>
        public static Guid AddQueueEntry(AgentInfo agentInfo, Guid personID, Guid encounterID, Purpose purpose, Guid clinicalID, string parameters, string masterFileID, QueueEntryState.State queueState,
            string practiceID, string InternalMsg, string deleted , Guid providerId)
        {
            
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo);
                QueueEntry qe = queueEntryCollection.New();
                // The ID is generated client-side before the commit, so the method can return it
                // without reading anything back from the database.
                qe.QueueID = Guid.NewGuid();
                qe.InternalMsg = InternalMsg;
                qe.AgentName = agentInfo.Name;
                qe.AgentType = agentInfo.Type;
                qe.CreatedBy = agentInfo.UserID;
                qe.ModifiedBy = agentInfo.UserID;
                // State and Type are stored as the enum names, for example WAITING rather than its
                // numeric value.
                qe.State = queueState.ToString();
                qe.Type = purpose.ToString();
                qe.PersonID = personID;
                qe.PracticeID = practiceID;
                qe.EnterpriseID = "00001";
                // Optional values are copied only when they carry data. Guid.Empty, null and empty
                // strings leave the QueueEntry defaults untouched.
                if (clinicalID != Guid.Empty)
                {
                    qe.ClinicalID = clinicalID;
                }

                if (!String.IsNullOrEmpty(masterFileID))
                {
                    qe.MasterFileID = masterFileID;
                }

                if (encounterID != Guid.Empty)
                {
                    qe.EncounterID = encounterID;
                }

                // Unlike masterFileID and deleted, parameters is tested only for null, so an empty
                // string is still written.
                if (parameters != null)
                {
                    qe.Parameters = parameters;
                }

                if(!String.IsNullOrEmpty(deleted))
                {
                    qe.Deleted = deleted;
                }
                if (providerId != Guid.Empty)
                {
                    qe.ProviderID = providerId;
                }
                // The entry must be added to the collection before Commit, because Commit writes
                // through the collection using this method's dbClient.
                queueEntryCollection.AddToCollection(qe);
                queueEntryCollection.Commit(dbClient);
                return qe.QueueID;
            }
        }

        /// <summary>
        /// Unlocked encounter for the agent's configured practice, using the fixed default
        /// timestamp and ProviderId.
        /// </summary>
        public static Guid AddEncounter(AgentInfo agentInfo, Guid personID)
        {
            return AddEncounter(agentInfo, personID, false, agentInfo.Options["Practice_Id"].GetString());
        }

        /// <summary>
        /// Inserts a cross-reference row only when none exists yet for this internal ID and the
        /// agent's external system. An existing row is left as it is, even if it holds a different
        /// external ID.
        /// </summary>
        public static void AddEncounterXref(AgentInfo agentInfo, Guid internalRecid, string externalRecId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // GetInt32Safe turns the count into an int, and zero is the only value that leads
                // to the insert.
                int count =dbClient.ExecuteSmartValue("select count(*) from intrf_enc_xref where internal_rec_id=@internalRecid and external_system_id=@externalSystemId ", new SmartParam("@internalRecid",internalRecid), new SmartParam("@externalSystemId", agentInfo.ExternalSystemID)).GetInt32Safe() ;
                if (count == 0)
                    dbClient.ExecuteNonQuery("insert into intrf_enc_xref (external_system_id, internal_rec_id,external_rec_id,created_by,modified_by) values(@externalSystemID,@internalrecid,@externalId, @createdBy, @modifiedBy)",    
                        new SmartParam("@externalSystemID", agentInfo.ExternalSystemID), 
                        new SmartParam("@internalrecid", internalRecid), 
                        new SmartParam("@externalId", externalRecId),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID)
                        );
            }
        }

        /// <summary>
        /// Same stored-procedure call as the six-argument AddEncounter, but it returns both the new
        /// encounter ID and its encounter number. It always sends pi_billable_ind as "N", even when
        /// the encounter is locked.
        /// </summary>
        public static Tuple<Guid, string> AddEncounterAndReturnEncounterIdEncNbr(AgentInfo agentInfo, Guid personID, bool isLocked, string practiceID, DateTime encounterTimestamp, Guid encProviderId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                var parameters = new System.Collections.Generic.List<SmartParam>();
                // The parameters below are read back by position after the call: index 0 is
                // po_result_code, 11 is pio_enc_id and 12 is pio_enc_nbr. Adding or removing any
                // parameter before pio_enc_nbr shifts those indexes. The conditional pi_lock_ind
                // is added after them, so it does not.
                parameters.Add(new SmartParam("po_result_code", typeof(int), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("po_result_message", typeof(string), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("pi_enterprise_id", "00001"));
                parameters.Add(new SmartParam("pi_practice_id", practiceID));
                parameters.Add(new SmartParam("pi_person_id", personID));
                parameters.Add(new SmartParam("pi_enc_timestamp", encounterTimestamp));
                // The time zone reference is derived from the encounter timestamp through the
                // client's TimeZoneDbHelper, so it matches the value passed in pi_enc_timestamp.
                parameters.Add(new SmartParam("pi_enc_timestamp_tz", new ServerDateTime(dbClient.TimeZoneDbHelper, encounterTimestamp).ReferenceId));
                parameters.Add(new SmartParam("pi_created_by", 0));
                parameters.Add(new SmartParam("pi_add_pat_enc_only_ind", "Y"));
                parameters.Add(new SmartParam("pi_copy_encounter_payers_ind", "N"));
                // pi_site_id is declared as an input of type string but is given no value.
                parameters.Add(new SmartParam("pi_site_id", typeof(string), System.Data.ParameterDirection.Input));
                parameters.Add(new SmartParam("pio_enc_id", typeof(string), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("pio_enc_nbr", typeof(int), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("pi_clinical_ind", "Y"));
                parameters.Add(new SmartParam("pi_billable_ind", "N"));
                parameters.Add(new SmartParam("pi_optical_ind", "N"));
                parameters.Add(new SmartParam("pi_rendering_provider_id", encProviderId));
                parameters.Add(new SmartParam("pi_location_id", LocationId));
                // pi_lock_ind is added only for locked encounters. Otherwise it is left out of the
                // call entirely.
                if (isLocked)
                {
                    parameters.Add(new SmartParam("pi_lock_ind", "Y"));
                }
                parameters.Add(new SmartParam("pi_accident_code", "O"));
                parameters.Add(new SmartParam("pi_refer_provider_id", encProviderId));
                parameters.Add(new SmartParam("pi_consult1_provider_id", encProviderId));
                parameters.Add(new SmartParam("pi_admit_provider_id", encProviderId));
                // The onset date and the complaint are the same fixed values for every encounter
                // made here.
                parameters.Add(new SmartParam("pi_onset_date", new NGValue("01/15/2007").GetDateTime()));
                parameters.Add(new SmartParam("pi_complaint", "back pain"));
                dbClient.ExecuteStoredProcedure("ng_add_patient_encounter", parameters.ToArray());
                // A result code other than 1 fails the test through NUnit before the encounter ID
                // is read or the chart is touched.
                NUnit.Framework.Assert.IsTrue(parameters[0].Value.GetInt32() == 1);
                // pio_enc_nbr is declared as an int output but read here as a string for the
                // returned tuple.
                string encNbr = parameters[12].Value.GetString();

                // The `as` cast yields null when ActivePerson is not a Person, and the next line
                // would then throw. Callers must have a Person set as the active person.
                Person person = agentInfo.ActivePerson as Person;
                if (null != person.ChartCollection)
                {
                    // Only the first chart receives the new collection, built from the encounter
                    // ID returned by the procedure.
                    EncounterCollection patientEncounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], parameters[11].Value.GetSysGuid());
                    person.ChartCollection[0].EncounterCollection = patientEncounterCollection;
                }
                return new Tuple<Guid, string>(parameters[11].Value.GetSysGuid(), encNbr);
            }
        }

        /// <summary>
        /// Uses the current time and SecondProviderId as the rendering, referring, consulting and
        /// admitting provider, instead of the fixed timestamp and ProviderId.
        /// </summary>
        public static Guid AddEncounterWithProvider2(AgentInfo agentInfo, Guid personID)
        {
            return AddEncounter(agentInfo, personID, false, agentInfo.Options["Practice_Id"].GetString(), DateTime.Now, SecondProviderId);
        }

        /// <summary>
        /// Unlocked encounter for an explicit practice, with the default timestamp and provider.
        /// </summary>
        public static Guid AddEncounter(AgentInfo agentInfo, Guid personID, string practiceID)
        {
            return AddEncounter(agentInfo, personID, false, practiceID);
        }

        /// <summary>
        /// Lets a test choose a locked encounter while using the agent's configured practice.
        /// </summary>
        public static Guid AddEncounter(AgentInfo agentInfo, Guid personID, bool isLocked)
        {
            return AddEncounter(agentInfo, personID, isLocked, agentInfo.Options["Practice_Id"].GetString());
        }

        /// <summary>
        /// The default timestamp is parsed with the current culture. "1/1/2007" reads the same
        /// whether day or month comes first, so the result is 1 January 2007 at 10:00 in either
        /// case.
        /// </summary>
        public static Guid AddEncounter(AgentInfo agentInfo, Guid personID, bool isLocked, string practiceID)
        {
            return AddEncounter(agentInfo, personID, isLocked, practiceID, DateTime.Parse("1/1/2007 10:00:00 AM"), ProviderId);
        }

        /// <summary>
        /// Worker for the AddEncounter overloads. It calls ng_add_patient_encounter, asserts
        /// success, returns pio_enc_id and updates the active person's first chart. It differs from
        /// AddEncounterAndReturnEncounterIdEncNbr only in the billable flag and in what it returns.
        /// </summary>
        public static Guid AddEncounter(AgentInfo agentInfo, Guid personID, bool isLocked, string practiceID, DateTime encounterTimestamp, Guid encProviderId)
        {
            Guid encID = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                var parameters = new System.Collections.Generic.List<SmartParam>();
                // The output parameters at indexes 0 and 11 are read by position after the call,
                // so their order in this list must stay fixed.
                parameters.Add(new SmartParam("po_result_code", typeof(int), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("po_result_message", typeof(string), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("pi_enterprise_id", "00001"));
                parameters.Add(new SmartParam("pi_practice_id", practiceID));
                parameters.Add(new SmartParam("pi_person_id", personID));
                parameters.Add(new SmartParam("pi_enc_timestamp", encounterTimestamp));
                parameters.Add(new SmartParam("pi_enc_timestamp_tz", new ServerDateTime(dbClient.TimeZoneDbHelper, encounterTimestamp).ReferenceId));
                parameters.Add(new SmartParam("pi_created_by", 0));
                parameters.Add(new SmartParam("pi_add_pat_enc_only_ind", "Y"));
                parameters.Add(new SmartParam("pi_copy_encounter_payers_ind", "N"));
                parameters.Add(new SmartParam("pi_site_id", typeof(string), System.Data.ParameterDirection.Input));
                parameters.Add(new SmartParam("pio_enc_id", typeof(string), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("pio_enc_nbr", typeof(int), System.Data.ParameterDirection.Output));
                parameters.Add(new SmartParam("pi_clinical_ind", "Y"));
                // A locked encounter is also sent as billable "Y". For example, isLocked true
                // sends pi_billable_ind "Y" plus pi_lock_ind "Y", while false sends "N" and no
                // lock parameter.
                parameters.Add(isLocked ? new SmartParam("pi_billable_ind", "Y") : new SmartParam("pi_billable_ind", "N"));
                parameters.Add(new SmartParam("pi_optical_ind", "N"));
                parameters.Add(new SmartParam("pi_rendering_provider_id", encProviderId));
                parameters.Add(new SmartParam("pi_location_id", LocationId));
                if (isLocked)
                {
                    parameters.Add(new SmartParam("pi_lock_ind", "Y"));
                }
                parameters.Add(new SmartParam("pi_accident_code", "O"));
                parameters.Add(new SmartParam("pi_refer_provider_id", encProviderId));
                parameters.Add(new SmartParam("pi_consult1_provider_id", encProviderId));
                parameters.Add(new SmartParam("pi_admit_provider_id", encProviderId));
                parameters.Add(new SmartParam("pi_onset_date", new NGValue("01/15/2007").GetDateTime()));
                parameters.Add(new SmartParam("pi_complaint", "back pain"));
                // Output values are written into the SmartParam objects held in the list, which is
                // why they are read through parameters[...] after the call.
                dbClient.ExecuteStoredProcedure("ng_add_patient_encounter", parameters.ToArray());
                NUnit.Framework.Assert.IsTrue(parameters[0].Value.GetInt32() == 1);
                // pio_enc_id is declared as a string output and converted to a Guid here. It stays
                // Guid.Empty only if an exception skips this line.
                encID = parameters[11].Value.GetSysGuid();

                // Same precondition as in the tuple-returning overload: ActivePerson must be a
                // Person, or dereferencing person throws.
                Person person = agentInfo.ActivePerson as Person;
                if (null != person.ChartCollection)
                {
                    EncounterCollection patientEncounterCollection = new EncounterCollection(agentInfo, person.ChartCollection[0], encID);
                    person.ChartCollection[0].EncounterCollection = patientEncounterCollection;
                }
            }

            return encID;
        }

        /// <summary>
        /// Reads the single sys_info blob as text and writes wanted only when it differs. It
        /// returns the value that was stored before the call.
        /// </summary>
        public static string SaveDocumentAsBlob(string wanted)
        {
            string document;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // COALESCE turns a null column into the text "NULL". A stored null therefore comes
                // back as "NULL", and passing that string back as wanted writes the SQL keyword
                // NULL again.
                document = dbClient.ExecuteSmartValue("SELECT COALESCE(Blob, 'NULL') Blob FROM sys_info").GetString();
                // wanted goes into the UPDATE text as is, not as a parameter. It must therefore be
                // a complete SQL expression, such as NULL or a quoted string.
                if (document != wanted)
                    dbClient.ExecuteNonQuery(string.Format("UPDATE sys_info SET blob = {0}", wanted));
            }
            return document;
        }

        /// <summary>
        /// Reads a global preference, meaning the row with user_id -1, and returns it converted
        /// with ToString.
        /// </summary>
        public static string GetGlobalEMRPreference(int preferenceId)
        {
            string returnValue;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                returnValue = dbClient.ExecuteSmartValue("SELECT preference_value FROM preference_list WHERE user_id = -1 AND preference_id = @preferenceId",
                    new SmartParam("@preferenceId", preferenceId)).ToString();
            }
            return returnValue;
        }

        /// <summary>
        /// Set global EMR Preferences
        /// </summary>
        public static string SetGlobalEMRPreference(int iPrefID,string wanted)
        {
            string returnValue = null;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                returnValue = dbClient.ExecuteSmartValue("SELECT preference_value FROM preference_list WHERE user_id = -1 AND preference_id = @pref_id",
                    new SmartParam("@pref_id", iPrefID)).ToString();
                if (returnValue != wanted)
                {
                    // A null wanted removes the global row instead of storing an empty value.
                    if (wanted == null)
                        dbClient.ExecuteNonQuery("DELETE FROM preference_list WHERE user_id = -1 AND preference_id = @pref_id", new SmartParam("@pref_id", iPrefID));
                    else
                    {
                        // Update first, then insert when no row was changed. For example, if no
                        // row exists for iPrefID, numRows is 0 and the INSERT creates one with
                        // user_id -1.
                        int numRows = dbClient.ExecuteNonQuery("UPDATE preference_list SET preference_value = @pref_value WHERE user_id = -1 AND preference_id = @pref_id",
                            new SmartParam("@pref_value", wanted), new SmartParam("@pref_id", iPrefID));
                        if (numRows == 0)
                            dbClient.ExecuteNonQuery("INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, @pref_id, @pref_value)",
                              new SmartParam("@pref_id", iPrefID), new SmartParam("@pref_value", wanted));
                    }

                }
            }
            return returnValue;
        }

        /// <summary>
        /// Adds a completed immunization using fixed code and text values. Passing 0 for the CVX
        /// code and the vaccine ID leaves both unset.
        /// </summary>
        public static Guid AddImmunizationDefaultInfo(AgentInfo agentInfo, Guid personID, Guid encounterID, string actionMood, string completedReason)
        {
            return AddImmunization(agentInfo, personID, encounterID, actionMood, completedReason,
                "90716", "varicella", "varicella", "Vaccine against Varicella", "V05.4", Convert.ToInt32(0), Convert.ToInt32(0));
        }

        /// <summary>
        /// Builds one IMM order through an OrderCollection with mostly fixed values. It fills in
        /// the caller's codes and texts, commits the order and returns its SeqNo.
        /// </summary>
        public static Guid AddImmunization(AgentInfo agentInfo, Guid personID, Guid encounterID, string actionMood, string completedReason,
            string actionCode, string actText, string actionTextDisplay, string codeText, string codeValue, int cvxCode, int vaccineId)
        {
            Guid seqNum = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                OrderCollection orderCollection = new OrderCollection(agentInfo);
                Order o = orderCollection.New();

                // Enterprise and practice are hard-coded here and do not come from
                // agentInfo.Options as in the encounter helpers.
                o.EnterpriseId = "00001";
                o.PracticeId = "0001";
                o.PersonId = personID;
                o.ActionClass = "IMM";
                o.ActionCode = actionCode;
                o.ActText = actText;
                o.ActionTextDisplay = actionTextDisplay;
                o.CodeText = codeText;
                o.CodeValue = codeValue;
                // An empty or null actionMood leaves the order's default ActionMood in place.
                if (!String.IsNullOrEmpty(actionMood))
                {
                    o.ActionMood = actionMood;
                }
                o.AdministrationSubIdCounter = "4";
                o.AdministrationRoute = "SC";
                o.AdministrationUnits = "mL";
                o.SupplyQuantity = 1;
                o.Ordered = 1;
                o.OrderedBy = "Alex R. Sample MD MD";
                // The ordering provider key is always ProviderId, whichever provider the encounter
                // was created with.
                o.OrderedByKey = ProviderId.ToString();
                o.OrderedDate = "20070925";
                o.OrderedTime = "1:53 PM";
                o.Amount = "0.5";
                o.EncounterDate = "20070925";
                o.EncId = encounterID;
                o.ActStatus = "completed";
                o.Completed = 1;
                o.Notes = "Comments";
                o.AdministeredDate = "20070104";
                o.CompletedReason = completedReason;
                o.CompletedByUserID = "0";
                o.VFCCode = "V01";
                o.ManufacturerNumber = 6;
                // Zero acts as "not given" for both cvxCode and vaccineId, so a real value of 0
                // cannot be stored through this method.
                if (cvxCode != 0) { o.CVXCode = cvxCode; }
                o.ActionSite = "Oral";
                o.ActionSiteCode = "PO";
                // This assignment replaces the "SC" set earlier, so the committed route is "Right
                // arm" with code RA.
                o.AdministrationRoute = "Right arm";
                o.AdministrationRouteCode = "RA";
                if (vaccineId != 0) { o.VaccineId = vaccineId; }

                orderCollection.AddToCollection(o);
                // SeqNo is read from the order only after Commit, using this method's dbClient.
                orderCollection.Commit(dbClient);
                seqNum = o.SeqNo;
            }

            return seqNum;
        }

        /// <summary>
        /// Upserts one consent column for a person in practice "0001". consentTable and
        /// consentField are placed into the SQL text directly, while values go through parameters.
        /// </summary>
        public static void AddImmunizationConsentData(AgentInfo agentInfo, Guid personID, string consentTable, string consentField, string consentValue)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // An empty consentValue is sent as DBNull, so the column is cleared rather than
                // set to an empty string. A null consentValue throws here, because CompareTo is
                // called on it.
                SmartParam paramValue = (consentValue.CompareTo("") == 0) ? new SmartParam("@consentValue", DBNull.Value, typeof(string), System.Data.ParameterDirection.Input) : new SmartParam("@consentValue", consentValue);
                // The count decides between insert and update. Any non-zero count updates every
                // row for that person and practice.
                decimal rowCount = dbClient.ExecuteScalar(string.Format("SELECT COUNT(*) FROM {0} WHERE person_id = @personID and practice_id = @practiceID", consentTable),
                    new SmartParam("@personID", personID), new SmartParam("@practiceID", "0001"));
                if (rowCount == 0)
                {
                    string insertSql = string.Format("insert into {0} (enterprise_id, practice_id, person_id, created_by, modified_by, {1}) values (@enterpriseID, @practiceID, @personID, @createdBy, @modifiedBy, @consentValue)", consentTable, consentField);
                    dbClient.ExecuteNonQuery(insertSql,
                        new SmartParam("@enterpriseID", "00001"),
                        new SmartParam("@practiceID", "0001"),
                        new SmartParam("@personID", personID),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID),
                        paramValue);
                }
                else
                {
                    // The update also overwrites created_by with the current user, not only
                    // modified_by.
                    string insertSql = string.Format("update {0} set {1} = @consentValue, created_by = @createdBy, modified_by = @modifiedBy where practice_id = @practiceID and person_id = @personID", consentTable, consentField);
                    dbClient.ExecuteNonQuery(insertSql,
                        new SmartParam("@practiceID", "0001"),
                        new SmartParam("@personID", personID),
                        new SmartParam("@createdBy", agentInfo.UserID),
                        new SmartParam("@modifiedBy", agentInfo.UserID),
                        paramValue);
                }
            }
        }

        /// <summary>
        /// Commits an immunization order with deliberately invalid action code and sub-ID counter
        /// values and the status "deleted". It returns the SeqNo just as the valid helpers do.
        /// </summary>
        public static Guid AddImmunizationBadData(AgentInfo agentInfo, Guid personID, Guid encounterID, string actionMood, string completedReason)
        {
            Guid seqNum = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                OrderCollection orderCollection = new OrderCollection(agentInfo);
                Order o = orderCollection.New();

                o.EnterpriseId = "00001";
                o.PracticeId = "0001";
                o.PersonId = personID;
                o.ActionClass = "IMM";
                o.ActionCode = "90716x";         // bad data
                o.CodeText = "Vaccine against Varicella";
                o.CodeValue = "V05.4";
                // Unlike the other immunization helpers, ActionMood is assigned even when it is
                // null or empty.
                o.ActionMood = actionMood;
                o.AdministrationSubIdCounter = "x4";
                o.AdministrationRoute = "SC";
                o.AdministrationUnits = "mL";
                o.SupplyQuantity = 1;
                o.Ordered = 1;
                o.OrderedBy = "Alex R. Sample MD MD";
                o.OrderedByKey = ProviderId.ToString();
                o.OrderedDate = "20070925";
                o.OrderedTime = "1:53 PM";
                o.Amount = "0.5";
                o.EncounterDate = "20070925";
                o.EncId = encounterID;
                o.ActStatus = "deleted";
                o.ActText = "varicella";
                o.ActionTextDisplay = "varicella";
                o.Completed = 1;
                o.Notes = "Comments";
                // Each immunization helper uses a different AdministeredDate (04, 05, 06 or 07
                // January 2007), so records made by different helpers can be told apart by that
                // field.
                o.AdministeredDate = "20070105";
                o.CompletedReason = completedReason;

                orderCollection.AddToCollection(o);
                orderCollection.Commit(dbClient);
                seqNum = o.SeqNo;
            }
            return seqNum;
        }

        /// <summary>
        /// Same construction as AddImmunization, but with the status "ordered" and a lot number.
        /// There is no vaccine ID or CompletedByUserID, and cvxCode 0 again leaves CVX unset.
        /// </summary>
        public static Guid AddImmunizationOrdered(AgentInfo agentInfo, Guid personID, Guid encounterID, string actionMood, string completedReason,
            string actionCode, string actText, string actionTextDisplay, string codeText, string codeValue, int cvxCode)
        {
            Guid seqNum = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                OrderCollection orderCollection = new OrderCollection(agentInfo);
                Order o = orderCollection.New();

                o.EnterpriseId = "00001";
                o.PracticeId = "0001";
                o.PersonId = personID;
                o.ActionClass = "IMM";
                o.ActionCode = actionCode;
                o.ActText = actText;
                o.ActionTextDisplay = actionTextDisplay;
                o.CodeText = codeText;
                o.CodeValue = codeValue;
                if (!String.IsNullOrEmpty(actionMood))
                {
                    o.ActionMood = actionMood;
                }
                o.AdministrationSubIdCounter = "4";
                o.AdministrationRoute = "SC";
                o.AdministrationUnits = "mL";
                o.SupplyQuantity = 1;
                o.Ordered = 1;
                o.OrderedBy = "Alex R. Sample MD MD";
                o.OrderedByKey = ProviderId.ToString();
                o.OrderedDate = "20070925";
                o.OrderedTime = "1:53 PM";
                // The lot number is set only by this helper among the immunization builders.
                o.LotNumber = "1234";
                o.Amount = "0.5";
                o.EncounterDate = "20070925";
                o.EncId = encounterID;
                o.ActStatus = "ordered";
                o.Completed = 1;
                o.Notes = "Comments";
                o.AdministeredDate = "20070106";
                o.CompletedReason = completedReason;
                o.VFCCode = "V01";
                o.ManufacturerNumber = 6;
                if (cvxCode != 0) { o.CVXCode = cvxCode; }
                o.ActionSite = "Oral";
                o.ActionSiteCode = "PO";
                // As in AddImmunization, this replaces the earlier "SC" route before the commit.
                o.AdministrationRoute = "Right arm";
                o.AdministrationRouteCode = "RA";

                orderCollection.AddToCollection(o);
                orderCollection.Commit(dbClient);
                seqNum = o.SeqNo;
            }
            return seqNum;
        }

        /// <summary>
        /// Same construction as AddImmunizationOrdered, but with the status "scheduled" and no lot
        /// number.
        /// </summary>
        public static Guid AddImmunizationScheduled(AgentInfo agentInfo, Guid personID, Guid encounterID, string actionMood, string completedReason,
            string actionCode, string actText, string actionTextDisplay, string codeText, string codeValue, int cvxCode)
        {
            Guid seqNum = Guid.Empty;
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                OrderCollection orderCollection = new OrderCollection(agentInfo);
                Order o = orderCollection.New();

                o.EnterpriseId = "00001";
                o.PracticeId = "0001";
                o.PersonId = personID;
                o.ActionClass = "IMM";
                o.ActionCode = actionCode;
                o.ActText = actText;
                o.ActionTextDisplay = actionTextDisplay;
                o.CodeText = codeText;
                o.CodeValue = codeValue;
                if (!String.IsNullOrEmpty(actionMood))
                {
                    o.ActionMood = actionMood;
                }
                o.AdministrationSubIdCounter = "4";
                o.AdministrationRoute = "SC";
                o.AdministrationUnits = "mL";
                o.SupplyQuantity = 1;
                o.Ordered = 1;
                o.OrderedBy = "Alex R. Sample MD MD";
                o.OrderedByKey = ProviderId.ToString();
                o.OrderedDate = "20070925";
                o.OrderedTime = "1:53 PM";
                o.Amount = "0.5";
                o.EncounterDate = "20070925";
                o.EncId = encounterID;
                o.ActStatus = "scheduled";
                o.Completed = 1;
                o.Notes = "Comments";
                o.AdministeredDate = "20070107";
                o.CompletedReason = completedReason;
                o.VFCCode = "V01";
                o.ManufacturerNumber = 6;
                // A cvxCode of 0 leaves the CVX code at its default.
                if (cvxCode != 0) { o.CVXCode = cvxCode; }
                o.ActionSite = "Oral";
                o.ActionSiteCode = "PO";
                // The later route assignment is the one committed, paired with code RA.
                o.AdministrationRoute = "Right arm";
                o.AdministrationRouteCode = "RA";

                orderCollection.AddToCollection(o);
                // Commit uses this method's dbClient, and SeqNo is read from the order afterwards.
                orderCollection.Commit(dbClient);
                seqNum = o.SeqNo;
            }
            return seqNum;
        }
    }
}
