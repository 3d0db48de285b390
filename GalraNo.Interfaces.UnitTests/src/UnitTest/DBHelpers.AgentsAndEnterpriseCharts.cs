/*
 * Static helpers let interface unit tests seed, change, read and remove database rows. These rows
 * cover agents and their options, enterprise-chart flags, master-list cross references, orders,
 * guidelines, support roles, patient education, employer and payer lookups, and lab results. Each
 * database call gets a new client from CreateDBHelpersDatabaseClient inside a using block, and
 * UpdateNpi opens two in turn. Values are passed as SmartParam parameters. Where a table or column
 * name must be spliced into the SQL text, CheckSqlIdentifier screens it first. CreateAgent and
 * CreateOptionForAgent key their rows by the agent name, and DeleteAgentAndOptions later removes
 * rows by that same name.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Lab.BLL;
using GalraNo.EMR.Lab.Common;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Interfaces.MRI;
using RosettaManagementConsole.Controller;
using RosettaManagementConsole.DataTransferObjects;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Registers an agent by inserting one intrf_interface_ids row. The Guid is stored as its
        /// string form in uniq_id, and interface_name is the key that DeleteAgentAndOptions later
        /// deletes by.
        /// </summary>
        public static void CreateAgent(Guid id, string type, string name)
        {
            using(DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteSmartValue("insert into intrf_interface_ids (interface_name, agent_type, uniq_id) VALUES (@name, @type, @uniq_id)",
                    new SmartParam("@name", name), new SmartParam("@type", type), new SmartParam("@uniq_id", id.ToString()));
            }
        }

        /// <summary>
        /// Adds one configuration option for an agent under a fixed app_name literal. The agent
        /// name goes into instance_name, which is the column DeleteAgentAndOptions matches on, so
        /// options added here are removed with the agent.
        /// </summary>
        public static void CreateOptionForAgent(string agentName, string optionName, string optionValue)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteSmartValue(@"insert into configuration_options (app_name, instance_name, key_name, option_value, created_by, modified_by) VALUES ('Rosetta Interface Engine', @instanceName, @keyName, @optionValue, 0, 0)",
                    new SmartParam("@instanceName", agentName), new SmartParam("@keyName", optionName), new SmartParam("@optionValue", optionValue));
            }
        }

        /// <summary>
        /// Removes by name everything the agent helpers create, plus any intrf_subscriptions rows
        /// for that agent_name. Each DELETE matches zero or more rows, so a name with nothing
        /// stored is not an error.
        /// </summary>
        public static void DeleteAgentAndOptions(string name)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Options are cleared first, then the interface id row, then subscriptions. Each
                // statement is separate and binds the same name to @instanceName.
                dbClient.ExecuteSmartValue("DELETE from configuration_options WHERE instance_name = @instanceName", new SmartParam("@instanceName", name));
                dbClient.ExecuteSmartValue("DELETE from intrf_interface_ids WHERE interface_name = @instanceName", new SmartParam("@instanceName", name));
                dbClient.ExecuteSmartValue("DELETE from intrf_subscriptions WHERE agent_name = @instanceName", new SmartParam("@instanceName", name));
            }
        }

        /// <summary>
        /// Changes enterprise_chart_ind on every patient_enterprise_chart row for the person. No
        /// row is added if none exists; InsertPatientEnterpriseChart creates one.
        /// </summary>
        public static void SetPersonEnterpriseChart(Guid personId, string indicator)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(@"Update patient_enterprise_chart set enterprise_chart_ind = @indicator WHERE person_id = @personid", 
                    new SmartParam("@personid", personId), new SmartParam("@indicator", indicator));
            }
        }

        /// <summary>
        /// Sets the enterprise-level enterprise_chart_ind in enterprise_prefs for the given
        /// enterprise id. Tests can combine it with SetPersonEnterpriseChart to set the flag at
        /// both levels.
        /// </summary>
        public static void SetEnterpriseEnterpriseChart(string enterpriseId, string indicator)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(@"Update enterprise_prefs set enterprise_chart_ind = @indicator WHERE enterprise_id = @enterpriseid", 
                    new SmartParam("@enterpriseid", enterpriseId), new SmartParam("@indicator", indicator));
            }
        }

        /// <summary>
        /// Moves every encounter of the person to the given practice, because the WHERE clause
        /// filters only on person_id.
        /// </summary>
        public static void SetPracticeInfoOfEncounter(Guid personId, string practiceId)
        {
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				dbClient.ExecuteNonQuery(@"Update patient_encounter set practice_id = @practiceid WHERE person_id = @personId ",
						new SmartParam("@practiceid", practiceId),
						new SmartParam("@personId", personId));
			}
		}

		/// <summary>
		/// Sets practice_id on the rows of a caller-named table whose code matches. The table name
		/// is screened before it is formatted into the SQL, while the code and practice go in as
		/// parameters.
		/// </summary>
		public static void UpdateExclusionRecord(string tableName, string code, string practiceId)
		{
			var sqlParameters = new List<SmartParam>() { new SmartParam("@practiceId", practiceId), new SmartParam("@code", code) };

			using (var dbClient = CreateDBHelpersDatabaseClient())
			{
				// A table name cannot be bound as a SQL parameter, so it is inserted with
				// string.Format after CheckSqlIdentifier has rejected any character outside
				// letters, digits, '_', '.', '[' and ']'.
				var sql = string.Format("update {0} set practice_id = @practiceId where code = @code", CheckSqlIdentifier(tableName));
				dbClient.ExecuteNonQuery(sql, sqlParameters.ToArray());
			}
		}

        /// <summary>
        /// Creates the person's patient_enterprise_chart row that SetPersonEnterpriseChart can
        /// later update.
        /// </summary>
        public static void InsertPatientEnterpriseChart(string enterpriseId, Guid personId, string flag)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(@"INSERT INTO patient_enterprise_chart(enterprise_id, person_id, enterprise_chart_ind )VALUES(@enterpriseId, @personId, @flag)", 
                    new SmartParam("@enterpriseId", enterpriseId), new SmartParam("@personId", personId), new SmartParam("@flag", flag));
            }
        }
        
        /// <summary>
        /// Rebuilds the cross reference from mstr_lists for one code type and external system. The
        /// old rows are deleted first, so calling it again replaces the set instead of adding
        /// duplicates.
        /// </summary>
        public static void RefreshMstrListXref(string type, int externalSystemId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // The delete is scoped to this external system and code type, so cross references
                // for other types or systems are left untouched.
                dbClient.ExecuteSmartValue("DELETE FROM intrf_mstr_lists where external_system_id = @externalSystemId and code_type = @type", new SmartParam("@externalSystemId", externalSystemId), new SmartParam("@type", type));
                // Copies every mstr_lists row whose mstr_list_type equals type. The item id
                // becomes internal_rec_id, the item description becomes external_rec_id, and
                // newid() gives each row its own uniq_id. The same type string fills both
                // code_type and the filter, e.g. type "race" with system 5 copies every race item
                // for system 5.
                dbClient.ExecuteSmartValue("INSERT INTO intrf_mstr_lists(uniq_id, code_type, external_system_id, internal_rec_id, external_rec_id, created_by, modified_by) SELECT newid(), @codeType, @externalSystemId, mstr_list_item_id, mstr_list_item_desc, 0, 0 FROM mstr_lists WHERE mstr_list_type = @mstrListType",
                            new SmartParam("@externalSystemId", externalSystemId), new SmartParam("@codeType", type), new SmartParam("@mstrListType", type));
            }
        }

		/// <summary>
		/// Deletes the person's race cross-reference rows whose race column equals raceDesc.
		/// </summary>
		public static void RemovePersonRace(Guid personId,string raceDesc)
		{
			using (var dbClient=CreateDBHelpersDatabaseClient())
			{
				dbClient.ExecuteNonQuery(@"DELETE from person_race_xref WHERE person_id = @personId and race = @race",
						new SmartParam("@personId",personId),new SmartParam("@race",raceDesc));
			}
		}
        
        /// <summary>
        /// Reads the guarantor id from the patient row for this person in this practice and
        /// converts the single scalar with GetSysGuid.
        /// </summary>
        public static Guid GetGuarantorIdFromPatient(string practiceId, Guid personId)
        {
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                var sql = "SELECT guar_id FROM patient WHERE person_id = @personId and practice_id =@practiceId";
                return dbClient.ExecuteSmartValue(sql, new SmartParam("@personId", personId),
                                                   new SmartParam("@practiceId", practiceId)).GetSysGuid();

            }
        }
        
        /// <summary>
        /// Looks up an employer in two steps. The external id is first mapped to the internal
        /// employer id through intrf_employer_mstr, filtered to external_system_id '2210'. Then the
        /// caller-named column is read from employer_mstr for that id, and the value is returned as
        /// a string.
        /// </summary>
        public static string GetEmployerColumnValue(string externalId, string column)
        {
            string employer;
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                var sql = "select internal_rec_id from intrf_employer_mstr where external_rec_id=@externalId and external_system_id='2210'";
                var employerID = dbClient.ExecuteSmartValue(sql, new SmartParam("@externalId", externalId)).GetString();
                // The column name is spliced into the SQL text, so it passes through
                // CheckSqlIdentifier. For example, "employer_name" is returned unchanged, while
                // "name; x" throws ArgumentException on the ';' or the space.
                sql = "select " + CheckSqlIdentifier(column) + " from employer_mstr where employer_id=@empId";
                employer = dbClient.ExecuteSmartValue(sql, new SmartParam("@empId", employerID)).GetString();
            }
            return employer;
        }

        /// <summary>
        /// Mirrors GetEmployerColumnValue for payers. It maps the external id to payer_id through
        /// intrf_payer_mstr with the same external_system_id, then reads the named column from
        /// payer_mstr.
        /// </summary>
        public static string GetPayerColumnValue(string externalId, string column)
        {
            string payer;
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                var sql = "select internal_rec_id from intrf_payer_mstr where external_rec_id=@externalId and external_system_id='2210'";
                var payerID = dbClient.ExecuteSmartValue(sql, new SmartParam("@externalId", externalId)).GetString();
                sql = "select " + CheckSqlIdentifier(column) + " from payer_mstr where payer_id=@payerId";
                payer = dbClient.ExecuteSmartValue(sql, new SmartParam("@payerId", payerID)).GetString();
            }
            return payer;
        }

        /// <summary>
        /// Screens a name before it is concatenated into SQL. Every character must be a letter,
        /// digit, underscore, dot or square bracket, so "dbo.[payer_mstr]" passes and "a-b" throws
        /// ArgumentException. A null or empty string skips the loop and is returned as is.
        /// </summary>
        private static string CheckSqlIdentifier(string identifier)
        {
            if (!string.IsNullOrEmpty(identifier))
            {
                foreach (char ch in identifier)
                {
                    if (!char.IsLetterOrDigit(ch) && ch != '_' && ch != '.' && ch != '[' && ch != ']')
                    {
                        throw new ArgumentException("Invalid SQL identifier: " + identifier);
                    }
                }
            }
            return identifier;
        }
        
        /// <summary>
        /// Reads the relation_code that links the person to the related person. Rows with
        /// delete_ind other than 'N' are ignored, and the scalar result is returned through
        /// ToString.
        /// </summary>
        public static string GetRelationForPatient(Guid personId,Guid relatedPersonId)
        {
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                var sql =
                    "SELECT relation_code FROM person_relationship WHERE delete_ind ='N' and person_id = @personId and related_person_id = @relatedPersonId ";
                return dbClient.ExecuteSmartValue(sql, new SmartParam("@personId", personId)
                                        , new SmartParam("@relatedPersonId", relatedPersonId)).ToString();

            }
        }

        /// <summary>
        /// Stamps the queue row with the class's ProviderId value. The queue id is the only input,
        /// so every call writes that same provider.
        /// </summary>
        public static void SetQueueProviderId(Guid queueId)
        {
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("update intrf_queue set provider_id = @provider_id where queue_id=@queue_id", new SmartParam("@provider_id", ProviderId), new SmartParam("@queue_id", queueId));
            }
        } 

        /// <summary>
        /// Returns the person's encounters that carry a COB1 insured person, along with the COB1
        /// payer and person-payer ids. Encounters whose cob1_insured_person_id is null are filtered
        /// out.
        /// </summary>
        public static SmartDataTable GetPatientEncounterCob1s(Guid personId)
        {
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                return new SmartDataTable("Select cob1_insured_person_id ,cob1_payer_id,cob1_person_payer_id from patient_encounter where person_id =@personId and cob1_insured_person_id is not null ", dbClient, new SmartParam("@personId", personId));
            }
        }

        /// <summary>
        /// Returns the person's payer rows marked as default COB with def_cob = '1', for comparison
        /// with the encounter COB1 values above.
        /// </summary>
        public static SmartDataTable GetDefCob1PersonPayer(Guid personId)
        {
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                return new SmartDataTable("Select person_id ,payer_id,person_payer_id from person_payer where person_id = @personId and def_cob = '1' ", dbClient, new SmartParam("@personId", personId));
            }
        }

        /// <summary>
        /// Creates and commits a patient education record through PatientEducationCollection with
        /// fixed enterprise and practice ids, and returns the new record's UniqId.
        /// </summary>
        public static Guid AddPatientEducation(AgentInfo agentInfo, Guid personId, Guid encounterId, string education)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                var patientEducationCollection = new PatientEducationCollection(agentInfo);
                PatientEducation patientEducation = patientEducationCollection.New();

                patientEducation.EnterpriseId = "00001";   
                patientEducation.PracticeId = "0001";
                patientEducation.PersonId = personId;
                patientEducation.EncounterId = encounterId;
                // A fresh DocumentId is needed because DocumentFile is built from it, giving
                // "<guid>.HTM".
                patientEducation.DocumentId = Guid.NewGuid();
                patientEducation.FileFormat = "HTM";
                patientEducation.DocumentFile = String.Format("{0}.{1}", patientEducation.DocumentId, patientEducation.FileFormat);
                // The description is capped at 40 characters. A 55-character education text keeps
                // only its first 40 characters, while a 10-character text is stored whole. A null
                // education throws NullReferenceException on Length.
                patientEducation.DocumentDescription = education.Length > 40? education.Substring(0,40):education;
                patientEducationCollection.AddToCollection(patientEducation);
                // Nothing reaches the database until Commit runs with this client. UniqId is read
                // only after Commit.
                patientEducationCollection.Commit(dbClient);
                return patientEducation.UniqId;
            }
        }

        /// <summary>
        /// Writes the practice NPI into practice_misc, then the enterprise NPI into
        /// enterprise_prefs. Each update runs on its own client, so the first has already executed
        /// before the second starts.
        /// </summary>
        public static void UpdateNpi(string enterpriseId, string practiceId, string enterpriseNpi, string practiceNpi)
        {
            string sql = "update practice_misc set national_provider_id = @practiceNpi where practice_id = @practiceId";
            var sqlParameters = new List<SmartParam>() { new SmartParam("@practiceId", practiceId), new SmartParam("@practiceNpi", practiceNpi) };

            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(sql, sqlParameters.ToArray());
            }

            sql = "update enterprise_prefs set national_provider_id = @enterpriseNpi where enterprise_id = @enterpriseId";
            sqlParameters = new List<SmartParam>() { new SmartParam("@enterpriseId", enterpriseId), new SmartParam("@enterpriseNpi", enterpriseNpi) };

            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(sql, sqlParameters.ToArray());
            }
        }
        
        /// <summary>
        /// Seeds one plan-of-care guideline row for the person and encounter with fixed enterprise
        /// and practice ids and fixed guideline values. The person's existing clinical_guidelines_
        /// rows are deleted first.
        /// </summary>
        public static void InsertPlanOfCareGuideine(AgentInfo agentInfo, Guid personId, Guid encounterId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("DELETE FROM clinical_guidelines_ WHERE person_id = PID", new SmartParam("PID", personId));
                // seq_no gets a new Guid on each call. The remaining columns are literals,
                // including the create and modify timestamps.
                dbClient.ExecuteNonQuery(@"INSERT clinical_guidelines_(enterprise_id, practice_id, person_id, enc_id, seq_no, created_by, create_timestamp, modified_by, modify_timestamp, create_timestamp_tz, modify_timestamp_tz, txt_category, txt_compliance_exclusion, txt_custom_ind, txt_date_last_addressed, txt_due_date, txt_exclude_decline_date, txt_exclude_decline_ind, txt_exclude_declined_by, txt_exclusion_modifier, txt_goal, txt_guideline, txt_guideline_code, txt_high_risk_ind, txt_hold_date, txt_initiated_by, txt_initiated_by_id, txt_initiated_date, txt_interval, txt_interval_chng_reason, txt_last_addressed_approx_ind, txt_last_addressed_by, txt_last_addressed_time, txt_reference, txt_resume_date, txt_start_age, txt_start_date, txt_status, txt_stop_age, txt_stop_date, txt_series_number, txt_guideline_type_ind) VALUES (@enterpriseId, @practiceId, @personId, @encounterId, @seqno, 0, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), NULL, NULL, 'DIAGSTUDY', NULL, NULL, '20121226', N'', NULL, NULL, NULL, NULL, NULL, 'Sigmoidoscopy', '45330', 'P', NULL, 'John Smith', 'C86E6BF9-DD57-4503-B815-471674BA2185', '20121219', '5 years', NULL, NULL, NULL, NULL, 'http://www.aafp.org/online/en/home/clinical/exam/a-e.html ', NULL, '50 years', '20121219', '', '85 years', NULL, NULL, 'P')",
            new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId), new SmartParam("@encounterId", encounterId), new SmartParam("@seqno", Guid.NewGuid()), new SmartParam("@practiceId", "0001") );

            }
        }
        
        /// <summary>
        /// Inserts a row into the order_ table
        /// </summary>
        public static void InsertOrder(Guid personId, string encounterID, string actText, string actClass, string codeValue = null, string deviceName = null, string codeSystem = null)
        {
            // Every order column not given as an argument is fixed: the enterprise and practice
            // ids, a completed status and the same literal date. Null optional codeValue,
            // codeSystem and deviceName arguments are replaced by DBNull.Value.ToString() before
            // binding, and actSubClass always receives that same value.
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(@"INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,acttext, encounterDate, actStatus, actclass, actSubClass,encounterID, ordereddate, completeddate, code_value, code_system, deviceModelName)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), @actText,'20100125', 'completed', @actClass, @actSubClass, @encounterId, '20100125', '20100125', @codeValue, @codeSystem, @deviceModelName)",
                    new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId), new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
                    new SmartParam("@encounterId", encounterID), new SmartParam("@actText", actText), new SmartParam("@actClass", actClass), new SmartParam("@actSubClass", DBNull.Value.ToString()),
                    new SmartParam("@codeValue", codeValue ?? DBNull.Value.ToString()), new SmartParam("@codeSystem", codeSystem ?? DBNull.Value.ToString()), new SmartParam("@deviceModelName", deviceName ?? DBNull.Value.ToString())
                    );
            }
        }

		/// <summary>
		/// Seeds a fixed set of five order_ rows for one encounter, each with its own new seq_no
		/// Guid. Two are completed REFR referrals, two are completed INSTRUCT instructions with
		/// actMood 'ORD', and one is an ordered DIAGSTUDY.
		/// </summary>
		public static void InsertOrder(AgentInfo agentInfo, Guid personId, Guid encounterID)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				// Only this referral row fills actSubClass. The diet-education referral that
				// follows leaves the column out.
				dbClient.ExecuteNonQuery(@"INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,acttext, encounterDate, actStatus, actclass,actSubClass,encounterID)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), 'cessation','20100125', 'completed', 'REFR','cessation',@encounterId)",
							new SmartParam("@enterpriseId","00001"), new SmartParam("@personId", personId), new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
							new SmartParam("@encounterId", encounterID));

				dbClient.ExecuteNonQuery(@"INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,acttext, encounterDate, actStatus, actclass,encounterID)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), 'Diet education','20100125', 'completed', 'REFR',@encounterId)",
						new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId), new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
						new SmartParam("@encounterId", encounterID));

				// This instruction row is the only one of the five that also sets actDiagnosis.
				dbClient.ExecuteNonQuery(@"INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,actText, actMood, actDiagnosis, encounterDate, actStatus, actclass,encounterID)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), 'Patient may continue to experience low grade fever and chills.','ORD', 'Community acquired pneumonia', '20100125', 'completed', 'INSTRUCT',@encounterId)",
						new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId), new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
						new SmartParam("@encounterId", encounterID));

				dbClient.ExecuteNonQuery(@"INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,actText, actMood, encounterDate, actStatus, actclass,encounterID)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), 'Return to clinic or call 911 if you experience chest pain, shortness of breath, high fevers, or intractable vomiting/diarrhea','ORD', '20100125', 'completed', 'INSTRUCT',@encounterId)",
						new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId), new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
						new SmartParam("@encounterId", encounterID));

				// Unlike the other four rows, this one has actStatus 'ordered' rather than
				// 'completed'.
				dbClient.ExecuteNonQuery(@"INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,actText, actMood, encounterDate, actStatus, actclass,encounterID)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), 'Diag Study','ORD', '20100125', 'ordered', 'DIAGSTUDY',@encounterId)",
						new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personId), new SmartParam("@seqNo", Guid.NewGuid()), new SmartParam("@practiceId", "0001"),
						new SmartParam("@encounterId", encounterID));
			}
		}
        
        /// <summary>
        /// Builds one person support role with fixed demographics, address and phone data, attaches
        /// the given role collection, and commits both through the PersonSupportRoleCollection. It
        /// returns the supportRoleId that was passed in.
        /// </summary>
        public static Guid AddPersonSupportRole(AgentInfo agentInfo, Guid personId, string practiceId, string firstName,SupportRoleCollection supportRoleCollection,Guid supportRoleId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                var personSupportRoleCollection = new PersonSupportRoleCollection(agentInfo, personId, practiceId);
                PersonSupportRole personSupportRole = personSupportRoleCollection.New();

                // PracticeId on the row is always "0001". The practiceId argument is used only to
                // construct the collection.
                personSupportRole.PracticeId = "0001";
                personSupportRole.PersonId = personId;
                personSupportRole.SupportRoleId = supportRoleId;
                personSupportRole.LastName = Helpers.LastName;
                personSupportRole.FirstName = firstName;
                personSupportRole.MiddleName = "Xyz";
                personSupportRole.DateOfBirth = "20100101";
                personSupportRole.AddressLine1 = "1234 Main Street";
                personSupportRole.AddressLine2 = "Apt 102";
                personSupportRole.City = "Horsham";
                personSupportRole.State = "PA";
                personSupportRole.Zip = "48187";
                personSupportRole.AddressType = "Office";
                // AddressTypeID is resolved from master list type "address_type" using the
                // AddressType text just set, so the two values stay consistent.
                personSupportRole.AddressTypeID = DBHelpers.GetMstrListsID("address_type", personSupportRole.AddressType);
                personSupportRole.RelationCode = "01";
                personSupportRole.DeleteInd = "N";
                personSupportRole.HomePhone = "2155551111";
                personSupportRole.HomePhoneComment = "Home Phone Comment Valued";
                personSupportRole.WorkPhone = "2155552222";
                personSupportRole.WorkPhoneComment = "Work Phone Comment Valued";
                personSupportRole.WorkPhoneExtension = "1234";
                personSupportRole.CellPhone = "2155553333";
                personSupportRole.CellPhoneComment = "Cell Phone Comment Valued";
                personSupportRole.CreatedBy = 0;
                personSupportRole.ModifiedBy = 0;
                personSupportRoleCollection.AddToCollection(personSupportRole);
                // The role collection is attached before Commit, which is the only call here that
                // writes to the database.
                personSupportRole.SupportRoleCollection = supportRoleCollection;
                personSupportRoleCollection.Commit(dbClient);
                return personSupportRole.SupportRoleId;
            }
        }

        /// <summary>
        /// Creates two SupportRole rows with codes "01" and "03" under one new supportRoleId. It
        /// then hands them to AddPersonSupportRole with practice "0001" and a fixed first name, so
        /// one support person ends up holding two roles.
        /// </summary>
        public  static void AddPersonSupportRoles(AgentInfo agentInfo, Guid personId, string practiceId, string firstName)
        {
            var supportRoleId = Guid.NewGuid();
            var supportRoleCollection = new SupportRoleCollection(agentInfo, supportRoleId);

            SupportRole row1 = supportRoleCollection.New();
             // Both rows carry the same SupportRoleId as the collection, and that id is also
             // passed to AddPersonSupportRole, which links the roles to the person's support
             // record.
             row1.SupportRoleId= supportRoleId;
             row1.SupportRoleCode = "01";
             row1.CreatedBy=0;
             row1.ModifiedBy = 0;

            SupportRole row2 = supportRoleCollection.New();
             row2.SupportRoleId = supportRoleId;
             row2.SupportRoleCode = "03";
             row2.CreatedBy=0;
             row2.ModifiedBy = 0;
            supportRoleCollection.AddToCollection(row1);
            supportRoleCollection.AddToCollection(row2);
            AddPersonSupportRole(agentInfo, personId, "0001", "TestPersonSupportRoleCollector_OneSupport_TwoRoles", supportRoleCollection, supportRoleId);
        }
        
        /// <summary>
        /// Joins each OBR row with its OBR2 row on unique_obr_num to fetch accession and
        /// timing/quantity fields for the person. Only the first row of the result is returned.
        /// </summary>
        public static SmartRow GetLabResultsObrpRecord(Guid personId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                
            SmartDataTable sdt = new SmartDataTable(@"SELECT ord_phys_raw, req_accession_msg, req_accession_namespc_id,req_accession_unvrsl_id,req_accession_unvrsl_id_typ, prod_accession_msg, prod_accession_namespc_id, prod_accession_unvrsl_id, prod_accession_unvrsl_id_typ, group_accession_msg, group_accession_namespc_id, group_accession_unvrsl_id, group_accession_unvrsl_id_typ, qt_quantity1, qt_interval1, qt_duration1, qt_start_dt1, qt_end_dt1, qt_priority1, qt_condition1, qt_text1, qt_conjunction1, qt_quantity2, qt_interval2, qt_duration2, qt_start_dt2, qt_end_dt2, qt_priority2, qt_condition2, qt_text2 FROM lab_results_obr_p join lab_results_obr2_p on lab_results_obr2_p.unique_obr_num = lab_results_obr_p.unique_obr_num WHERE lab_results_obr_p.person_id = @personId ", dbClient, Concurrency.BATCH, new SmartParam("@personId", personId));
            return sdt[0];
            }
        }

        /// <summary>
        /// Returns the parent-linking and action fields of every OBR row with the given order
        /// number as a table, not just the first row.
        /// </summary>
        public static SmartDataTable GetLabResultsObrpRecordByOrderNum(Guid orderNum)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {

                SmartDataTable sdt = new SmartDataTable(@"SELECT order_test_id,parent_obs_batt_id,action_code,parent_obr_num,msg_control_id,parent_obx_seq_num FROM lab_results_obr_p WHERE ngn_order_num = @orderNum", dbClient, Concurrency.BATCH, new SmartParam("@orderNum", orderNum));
                return sdt;
            }
        } 
        
        /// <summary>
        /// Returns the person's OBX rows ordered by obx_seq_num, so row index follows the
        /// observation sequence within the results.
        /// </summary>
        public static SmartDataTable GetLabResultsObxpRecord(Guid personId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                return new SmartDataTable(@"SELECT prod_id_raw, perf_org_raw, snomed_code, snomed_description, value_type, observ_value, observer_last, perf_org_addr_line_1, perf_org_addr_line_2, perf_org_addr_city, perf_org_addr_state, perf_org_addr_zip  FROM lab_results_obx WHERE person_id = @personId order by obx_seq_num", dbClient, Concurrency.BATCH, new SmartParam("@personId", personId));
            }
        }

        /// <summary>
        /// Inserts a minimal patient row for the person in the given practice. The enterprise id is
        /// fixed, the four indicator flags are 'N' and site_id is '123'. GetGuarantorIdFromPatient
        /// reads this table by the same person and practice pair.
        /// </summary>
        public static void AddPatientInfo(AgentInfo agentInfo, Guid personID, string practiceId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("INSERT INTO patient(enterprise_id, practice_id, person_id, created_by, create_timestamp, modified_by, modify_timestamp, outsource_exempt_ind,no_unresolved_allergies_ind, no_active_medications_ind, pm_ind, site_id)VALUES(@enterpriseId, @practiceId, @personId, 0, CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), 'N','N','N','N','123')",
                    new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personID), new SmartParam("@practiceId", practiceId));

            }
        }
    }
}
