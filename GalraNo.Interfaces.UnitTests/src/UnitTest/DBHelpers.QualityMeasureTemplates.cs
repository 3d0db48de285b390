/*
 * Static test helpers that read and change the interface database directly. They switch the system
 * time zone settings, rename columns, look up encounter ids through the cross-reference, charge
 * and encounter tables, and add or delete clinical rows for a person: problems, social history,
 * orders, quality-measure exclusions, cancer registry data, histories, eye exam, coded results and
 * pregnancy history. Each method opens its own client through CreateDBHelpersDatabaseClient inside
 * a using block and runs parameterized SQL, so calls share no connection or transaction. Every
 * Add, Remove and Clear method except AddPatientProblems catches any exception and only traces its
 * message through the given AgentInfo, so a failed statement never throws to the test. Inserted
 * rows use the fixed enterprise id "00001", zero for created_by and modified_by, and one fixed
 * literal timestamp.
 */
using NUnit.Framework;
using System;
using System.Text;
using System.Data;

using GalraNo.Core;
using GalraNo.Data;
using System.Data.SqlClient;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Interfaces.RosettaMgr.OBXSegment;
using GalraNo.Interfaces.Common;



namespace GalraNo.Interfaces.UnitTest
{
	public partial class DBHelpers
	{
		/// <summary>
		/// Enable the system time zones
		/// </summary>
		public static bool EnableSystemTimeZones()
		{
			// Holds the flag as it was before any change; this is what the method returns, so a
			// caller can tell whether the call switched time zones on.
			bool originalValue = false;

			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				originalValue = ((NGValue)client.ExecuteSmartValue("SELECT timezones_enabled_ind FROM sys_info")).GetBooleanSafe();

				// The update runs only when the flag is off, so an already enabled system keeps
				// its stored server_utc_offset.
				if (!originalValue)
				{
					// update the server_utc_offset and the timezones_enabled_ind
					int serverUTCOfffset;
					// The offset is taken for the current moment, so daylight saving time changes
					// the result. For a local zone at UTC-5, GetUtcOffset gives -05:00 and
					// TotalSeconds gives -18000, which is stored as the offset.
					TimeSpan serverUTCOffsetTimeSpan = System.TimeZoneInfo.Local.GetUtcOffset( System.DateTime.Now );
					serverUTCOfffset = Convert.ToInt32(serverUTCOffsetTimeSpan.TotalSeconds);

					client.ExecuteNonQuery("UPDATE sys_info SET timezones_enabled_ind = @Enabled, server_utc_offset = @Offset"
							, new SmartParam("@Enabled", 'Y')
							, new SmartParam("@Offset", serverUTCOfffset)
					);
				}
			}
			
			return originalValue;
		}
	
		/// <summary>
		/// Disable the system time zones 
		/// </summary>
		public static void DisableSystemTimeZones()
		{
			// Writes 'N' and an offset of 0 unconditionally, whatever EnableSystemTimeZones found
			// before.
			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				client.ExecuteNonQuery("UPDATE sys_info SET timezones_enabled_ind = @Enabled, server_utc_offset = @Offset"
						, new SmartParam("@Enabled", 'N')
						, new SmartParam("@Offset", 0)
				);
			}
		}

		/// <summary>
		/// sp_rename with the 'column' object type expects the current name qualified by its table,
		/// such as table.column, while the new name is the bare column name.
		/// </summary>
		public static void RenameColumn(string columnName, string newColumnName)
		{
			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				client.ExecuteNonQuery("Exec sp_rename @columnName, @newColumnName, 'column'",
					new SmartParam("@columnName", columnName),
					new SmartParam("@newColumnName", newColumnName)
					);
			}
		}

		/// <summary>
		/// The external system id is fixed to "2210" here, unlike FindExternalEncIdUsingNgEncId,
		/// which takes it as an argument.
		/// </summary>
		public static Guid GetEncounterIdByExtEncId(string extEncId)
		{
			Guid encounterId = Guid.Empty;

			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				// Rows are sorted newest first by row_timestamp, so when one external id has
				// several cross-references, the first row returned is the latest one.
				encounterId = ((NGValue)client.ExecuteSmartValue("SELECT internal_rec_id FROM intrf_enc_xref WHERE external_rec_id = @external_rec_id AND external_system_id = @external_system_id order by row_timestamp desc",
							new SmartParam("@external_rec_id", extEncId),
							new SmartParam("@external_system_id", "2210")
				)).GetSysGuid();
			}

			return encounterId;
		}

		/// <summary>
		/// The reverse lookup of GetEncounterIdByExtEncId: it maps an internal encounter id back to
		/// the external id for the given system, again taking the newest row first.
		/// </summary>
		public static string FindExternalEncIdUsingNgEncId(String internalEncId, string externalSystemId)
		{
			string externalEncId = String.Empty;

			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				// The scalar result is turned into text with ToString rather than read through an
				// NGValue accessor.
				externalEncId = client.ExecuteSmartValue("SELECT external_rec_id " +
					" FROM intrf_enc_xref WHERE internal_rec_id = @internal_rec_id AND external_system_id = @external_system_id order by row_timestamp desc",
					new SmartParam("@internal_rec_id", internalEncId),
					new SmartParam("@external_system_id", externalSystemId)
					).ToString();
			}

			return externalEncId;
		}
		/// <summary>
		/// Finds the encounter through the charges table: source_id of the charge row whose
		/// emr_uniq_id matches.
		/// </summary>
		public static Guid GetEncounterIdByEmrUniqId(string emrUniqId)
		{
			Guid encounterId = Guid.Empty;

			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				encounterId = ((NGValue)client.ExecuteSmartValue("SELECT source_id FROM charges WHERE emr_uniq_id = @emr_uniq_id ",
							new SmartParam("@emr_uniq_id", emrUniqId)
				)).GetSysGuid();
			}

			return encounterId;
		}

		/// <summary>
		/// Reads only the provider and parent columns of one encounter. It returns the first row,
		/// or null when no encounter has that id.
		/// </summary>
		public static SmartRow GetEncounter(Guid encId)
		{
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				SmartDataTable encounter = new SmartDataTable(
					"SELECT admit_provider_id, rendering_provider_id, refer_provider_id, parent_enc_id, supervisor_provider_id, medical_director_id "
					+ "FROM patient_encounter WHERE enc_id = @EncId ",
					db,
					Concurrency.Optimistic,
					new SmartParam("@EncId", encId)
					);

               if (encounter.Count < 1)
                  return null;
               return encounter[0];
          }
		}

		/// <summary>
		/// Sets lock_ind to 'Y' for the encounter; nothing in this class sets it back.
		/// </summary>
		public static void LockEncounter(Guid encId)
		{
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				db.ExecuteNonQuery(
					"UPDATE patient_encounter SET lock_ind = 'Y' WHERE enc_id = @EncId",
					new SmartParam("@EncId", encId)
					);
			}
		}

		/// <summary>
		/// Returns every lab_nor row for the person. Unlike FindEpmChargeByPersonId, the whole
		/// table is returned and an empty result is not turned into null.
		/// </summary>
		public static SmartDataTable FindLabOrderByPersonId(string personId)
		{
			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				SmartDataTable smartTable = new SmartDataTable("select * from lab_nor where person_id = @personId ",
							client,
							new SmartParam("@personId", personId)
							);

				return smartTable;
			}
		}

		/// <summary>
		/// Returns only the first charge row for the person, or null when there is none. With
		/// several charges, which row comes first is not fixed, because the query has no ORDER BY.
		/// </summary>
		public static SmartRow FindEpmChargeByPersonId(Guid personId)
		{
			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				SmartDataTable epmCharge = new SmartDataTable(
					"select * from charges where person_id = @personId ",
					client,
					new SmartParam("@personId", personId));

				if (epmCharge.Count < 1)
					return null;

				return epmCharge[0];
			}
		}

		/// <summary>
		/// Matches on both the person and the authorization code and returns all matching rows,
		/// possibly none.
		/// </summary>
		public static SmartDataTable FindAuthorizationByPersonIdAndAuthCode(Guid personId, string authorizationCode)
		{
			using (DatabaseClient client = CreateDBHelpersDatabaseClient())
			{
				SmartDataTable authorization = new SmartDataTable("select * from authorizations where person_id = @personID and auth_code = @authorizationCode",
					client,
					new SmartParam("@personID", personId),
					new SmartParam("@authorizationCode", authorizationCode)
					);

				return authorization;
			}
		}

		/// <summary>
		/// Finds a child encounter through parent_enc_id. It returns the first match, or null when
		/// the encounter has no children.
		/// </summary>
		public static SmartRow GetEncounterFromParentEncounterId(Guid parentEncounterId)
		{
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				SmartDataTable encounter = new SmartDataTable(
					"SELECT enc_id FROM patient_encounter WHERE parent_enc_id = @parentEncounterId ",
					db,
					Concurrency.Optimistic,
					new SmartParam("@parentEncounterId", parentEncounterId)
					);

				if (encounter.Count < 1)
					return null;
				return encounter[0];
			}
		}

		/// <summary>
		/// Inserts one problem row with a new uniq_id, concept_id '123', both indicator columns 'N'
		/// and delete_ind 'N'. There is no try block, so a failed insert throws to the caller.
		/// </summary>
		public static void AddPatientProblems(AgentInfo agentInfo, Guid personID, string practiceId)
		{
			
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				db.ExecuteNonQuery("INSERT INTO patient_problems(uniq_id, enterprise_id, practice_id, person_id, concept_id, chronic_ind, secondary_condition_ind, created_by, modified_by, create_timestamp, modify_timestamp, delete_ind) VALUES(@guid, @enterpriseId, @practiceId,@personId, '123', 'N', 'N',0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime),'N') ",
					new SmartParam("@guid",Guid.NewGuid()),
					new SmartParam("@enterpriseId", "00001"),
					new SmartParam("@personId",personID),
					new SmartParam("@practiceId", practiceId)
					);

			}
		}

		public static void SetUserDeleteIndicator(String userId,bool isDeleted)
		{
			// The flag maps to the 'Y'/'N' characters stored in DELETE_IND: true gives 'Y', false
			// gives 'N'.
			char deleteIndicator = isDeleted ? 'Y' : 'N';

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				db.ExecuteNonQuery("UPDATE USER_MSTR SET DELETE_IND = @indicator WHERE USER_ID=@userId", 
					new SmartParam("@indicator",deleteIndicator),
					new SmartParam("@userId",userId)
					);

			}
		}

		/// <summary>
		/// Set the no_active_medications_ind in patient table
		/// </summary>
		/// <param name="personId">personId</param>
		/// <param name="indicator">indicator</param>
		public static void SetPatientNoActiveMedicationIndicator(Guid personId,char indicator)
		{
			// The indicator character is written as given, without checking it, to every patient
			// row with that person_id.
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				db.ExecuteNonQuery("UPDATE patient SET no_active_medications_ind = @indicator WHERE person_id=@personId",
					new SmartParam("@indicator", indicator),
					new SmartParam("@personId", personId)
					);
			}
		}

		/// <summary>
		/// Set the no_unresolved_allergies_ind in patient table
		/// </summary>
		/// <param name="personId">personId</param>
		/// <param name="indicator">indicator</param>
		public static void SetPatientNoUnResolvedAllergyIndicator(Guid personId, char indicator)
		{
			// Same pattern as SetPatientNoActiveMedicationIndicator, applied to the allergy
			// indicator column.
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				db.ExecuteNonQuery("UPDATE patient SET no_unresolved_allergies_ind = @indicator WHERE person_id=@personId",
					new SmartParam("@indicator", indicator),
					new SmartParam("@personId", personId)
					);
			}
		}

		/// <summary>
		/// Query the templates and template_fields tables based on the template name to get the KBM version of the template.
		/// </summary>
		/// <returns>The KBM version of the template.</returns>
		public static string GetTemplateKbmVersion(string templateName)
	    {
		    // Returned unchanged, as an empty string, when no template field matches.
		    string version = string.Empty;
			using (DatabaseClient client=CreateDBHelpersDatabaseClient())
			{
				// The WHERE filters on template_fields columns, so only templates that have a
				// label field named like 'version_label%' produce rows.
				var versionQuery = @"select default_value from templates t left outer join template_fields tf
                                   on t.template_id = tf.template_id where field_type = 'label'
                                    and field_name like 'version_label%'
                                      and template_name = @templateName";
				using (var dataTable = new SmartDataTable(versionQuery,client,new SmartParam("@templateName",templateName)))
				{
					// Only the first row is used. With several version labels there is no ORDER
					// BY, so which label wins is not fixed.
					if(dataTable.Count > 0)
					{
						return dataTable[0]["default_value"].GetString();
					}
				}
			}
			return version;
	    }
		
		/// <summary>
		/// All inserts share one try block. If one statement fails, the ones after it are skipped
		/// and only the message is traced.
		/// </summary>
		public static void AddSocialHistorySmokingInfoAndCessation(AgentInfo agentInfo, Guid personID, string practiceId,Guid encId,string smokingStatusCode, string smokingStatusCodeDesc,bool addSocialHx=false)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					// When addSocialHx is true, a Social_HX_ row is first written with tobacco_yes
					// 'Y' and fixed birth control text.
					if(addSocialHx)
					{
						db.ExecuteNonQuery(
						"INSERT INTO Social_HX_(enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp " +
						", tobacco_yes,birthControlDiscus,birthControlDiscu2) VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), 'Y'"+
						",'condoms, female','discus2') ",
						new SmartParam("@encId", encId),
						new SmartParam("@enterpriseId", "00001"),
						new SmartParam("@personId", personID),
						new SmartParam("@practiceId", practiceId)
						);
					}
					// The tobacco use row takes the caller's status code and description, while
					// the cessation code, its description and a starting age of 25 are fixed.
					db.ExecuteNonQuery(
					"INSERT INTO soc_hx_tob_use_(enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, txt_tobacco_user_profile_code,"+
						" txt_tobacco_user_profile, txt_tobacco_cessation_code, txt_tobacco_cessation_discuss, txt_age_started_cigarette)" +
						" VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @smokeCode,"+
						" @codeDesc, '225323000', 'Smoking cessation education (procedure)', 25) ",
					new SmartParam("@encId", encId),
					new SmartParam("@enterpriseId", "00001"),
					new SmartParam("@personId", personID),
					new SmartParam("@smokeCode", smokingStatusCode),
					new SmartParam("@codeDesc", smokingStatusCodeDesc),
					new SmartParam("@practiceId", practiceId)
					);

					// Adds a completed order for the same cessation code. seq_no gets a fresh Guid
					// on every call, so repeated calls add more rows instead of colliding.
					db.ExecuteNonQuery("INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,"+
					"acttext, encounterDate, actStatus, actclass,actSubClass,encounterID, code_value)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, "+
					"CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), 'Smoking cessation education (procedure)'"+
					",'225323000', 'completed', 'REFR','cessation',@encounterId, '225323000')",
					new SmartParam("@enterpriseId", "00001"),
					new SmartParam("@personId", personID),
					new SmartParam("@seqNo", Guid.NewGuid()),
					new SmartParam("@practiceId", practiceId),
					new SmartParam("@encounterId",encId)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Adds a completed 'PROC' order with a SNOMED code for the encounter. As with the smoking
		/// order, the statement error is only traced.
		/// </summary>
		public static void AddProcDataToOrder(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery("INSERT INTO order_(enterprise_id, practice_id, person_id, created_by, seq_no, create_timestamp, modified_by, modify_timestamp,"+
					"acttext, encounterDate,orderedDate,actStatus, actclass,actSubClass,encounterID, code_value,code_system)VALUES (@enterpriseId, @practiceId, @personId, 0, @seqNo, "+
					"CAST(0x0000A13C0009B22D AS DateTime), 0, CAST(0x0000A13C0009B22D AS DateTime), '(procedure)'"+
					",@date,@orderdDate, 'completed', 'PROC','',@encounterId, @code,'SNOMED')",
					new SmartParam("@enterpriseId", "00001"),
					new SmartParam("@personId", personID),
					new SmartParam("@seqNo", Guid.NewGuid()),
					new SmartParam("@date",DateTime.Now.ToShortDateString().Replace("/","")),
					new SmartParam("@orderdDate",DateTime.Now.ToShortDateString().Replace("/","")),
					new SmartParam("@practiceId", practiceId),
					new SmartParam("@code",code),
					new SmartParam("@encounterId", encId)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// cqmvalue fills cqm_item_excluded_value_id and cqmExclusionMeasureId fills
		/// exclusion_measure_id, both 1 by default. cqm_item_mstr_id is always 1.
		/// </summary>
		public static void AddCQMExclusion(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, int cqmvalue = 1, int cqmExclusionMeasureId = 1)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery(
					"INSERT INTO patient_cqm_exclusion(cqm_exclusion_id, enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, exclusion_measure_id, cqm_item_mstr_id,"+
					"cqm_item_excluded_value_id, provider_id ) VALUES(@cqmId, @enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @cqmExclusionMeasureId, 1, @cqmvalue, @providerId) ",
					new SmartParam("@cqmId",Guid.NewGuid()),
					new SmartParam("@encId", encId),
					new SmartParam("@enterpriseId", "00001"),
					new SmartParam("@personId", personID),
					new SmartParam("@practiceId", practiceId),
					new SmartParam("@providerId", providerId),
					new SmartParam("@cqmExclusionMeasureId", cqmExclusionMeasureId),
					new SmartParam("@cqmvalue",cqmvalue)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Deletes every exclusion row for the person, whatever the encounter or measure, so one
		/// call undoes any number of AddCQMExclusion calls.
		/// </summary>
		public static void RemoveCQMExclusion(AgentInfo agentInfo, Guid personID)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery("DELETE from patient_cqm_exclusion where person_id = @personId ",
					new SmartParam("@personId", personID)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Seeds four separate pieces of cancer registry data, each in its own try block, so a
		/// failure in one step is traced and the later steps still run.
		/// </summary>
		public static void AddCancerRegistryData(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId)
		{
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					// The IF NOT EXISTS guard makes this insert run at most once per person,
					// enterprise, practice and encounter. The same values are passed under the
					// suffixes 1 and 2, one set for the existence check and one for the insert.
					db.ExecuteNonQuery("IF NOT EXISTS (SELECT 1 FROM dbo.onc_treatment_summary_ WHERE person_id=@personId1 AND enterprise_id=@enterpriseId1 AND practice_id=@practiceId1 AND enc_id=@encId1) INSERT INTO onc_treatment_summary_ (enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, txt_cancer_dx_narrative, txt_ProgressNote, txt_RadiationNarrative, txt_SocialHxNarratiive ) VALUES(@enterpriseId2, @practiceId2,@personId2,@encId2, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), 'Cancer Diagnosis Narrative', 'Progress Notes Text', 'Procedure - Radiation Oncology Text', 'Social History Narrative') ",
					new SmartParam("@encId1",  encId),
					new SmartParam("@enterpriseId1", "00001"),
					new SmartParam("@personId1", personID),
					new SmartParam("@practiceId1", practiceId),

					new SmartParam("@encId2",  encId),
					new SmartParam("@enterpriseId2", "00001"),
					new SmartParam("@personId2", personID),
					new SmartParam("@practiceId2", practiceId)
					);

				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}

				try
				{
					// This update is not guarded and overwrites the birthplace on every call.
					db.ExecuteNonQuery("UPDATE patient_ SET txt_patient_birthplace = 'United States' WHERE person_id = @personId",
						new SmartParam("@personId", personID));
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}

				try
				{
					// Guarded per person, enterprise and practice, without the encounter, so a
					// person gets at most one such row across encounters. seq_no is a new Guid
					// written straight into the SQL text rather than passed as a parameter.
					db.ExecuteNonQuery("IF NOT EXISTS (SELECT 1 FROM dbo.cancer_type_ WHERE person_id=@personId1 AND enterprise_id=@enterpriseId1 AND practice_id=@practiceId1)" +
					" INSERT INTO dbo.cancer_type_ (" +
					" enterprise_id, practice_id, person_id, seq_no, created_by, modified_by, txt_status, opt_prim_sec, txt_histology, txt_site," +
					" int_TNM_edition, txt_staged_by, txt_clin_stage_desc, disease_stage, dx_date, dt_staging_date, staging_type, lymph_nodes, distant_meta, txt_behavior, txt_laterality, txt_diagnostic_conf )" +
					" VALUES (@enterpriseId2, @practiceId2, @personId2, '" + Guid.NewGuid().ToString() + "',\t0, 0, 'active', 'primary',\t'giant cell', 'Prostate', '7', 'Managing physician'," +
					" 'E & S (Extranodal and spleen, lymphomas only)', 'Stage IV', '20120402', '20130905', 'pT2', 'N1', 'M1', 'ca in situ', 'Not a paired site'," +
					" 'Positive cytology, no positive histology')",
					new SmartParam("@personId1", personID),
					new SmartParam("@enterpriseId1", "00001"),
					new SmartParam("@practiceId1", practiceId),
					new SmartParam("@personId2", personID),
					new SmartParam("@enterpriseId2", "00001"),
					new SmartParam("@practiceId2", practiceId)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}

				try
				{
					// Uses the same guard as the cancer type row: at most one employment row per
					// person, enterprise and practice, with fixed industry and occupation values.
					db.ExecuteNonQuery("IF NOT EXISTS (SELECT 1 FROM dbo.employment_dmp_ WHERE person_id=@personId1 AND enterprise_id=@enterpriseId1 AND practice_id=@practiceId1)" +
					" INSERT INTO dbo.employment_dmp_ (" +
					" enterprise_id, practice_id, person_id, seq_no, created_by, modified_by, usuai_industry, usual_industry_code, mstr_list_item_desc, occuplation_code," +
					" hire_date, termination_date )" +
					" VALUES (@enterpriseId2, @practiceId2, @personId2, '" + Guid.NewGuid().ToString() + "', 0, 0,'Legal services', '7270', 'attorney', NULL, '19991005', NULL)",
					new SmartParam("@personId1", personID),
					new SmartParam("@enterpriseId1", "00001"),
					new SmartParam("@practiceId1", practiceId),
					new SmartParam("@personId2", personID),
					new SmartParam("@enterpriseId2", "00001"),
					new SmartParam("@practiceId2", practiceId)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}

			}
		}

		/// <summary>
		/// columnName chooses which Histories_master_ column receives the code, defaulting to
		/// code_surgical_management.
		/// </summary>
		public static void AddProToHistoriesMaster(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code, string columnName = "code_surgical_management")
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					// The column name is put into the SQL as a bracketed identifier, with each ']'
					// doubled so it stays inside the brackets: "a]b" becomes "[a]]b]". A null name
					// becomes an empty string.
					db.ExecuteNonQuery(@"INSERT INTO Histories_master_(enterprise_id, practice_id, person_id, seq_no, created_by, modified_by, create_timestamp, modify_timestamp,["+ (columnName ?? string.Empty).Replace("]", "]]") +"], code_system, encounterID) VALUES(@enterpriseId, @practiceId,@personId,@seqId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @code, 'SNOMED', @encId) ",
						new SmartParam("@seqId", Guid.NewGuid()),
						new SmartParam("@encId", encId),
						new SmartParam("@enterpriseId", "00001"),
						new SmartParam("@personId", personID),
						new SmartParam("@code", code),
						new SmartParam("@practiceId", practiceId)
						);

				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Writes the code into txt_snomed_code of a new eye exam row for the encounter.
		/// ClearEyeTechExam removes such rows by person.
		/// </summary>
		public static void AddDataToEyeTechExam(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery(@"INSERT INTO eyeTechExam_(enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, txt_snomed_code) VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @code)",
						new SmartParam("@encId", encId),
						new SmartParam("@enterpriseId", "00001"),
						new SmartParam("@personId", personID),
						new SmartParam("@practiceId", practiceId),
						new SmartParam("@code", code)
						);

				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}

			}
		}

		/// <summary>
		/// Deletes every eye exam row for the person, not only those added by AddDataToEyeTechExam.
		/// </summary>
		public static void ClearEyeTechExam(AgentInfo agentInfo, Guid personID)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery("DELETE from eyeTechExam_ where person_id = @personId ",
					new SmartParam("@personId", personID)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// codeSystem defaults to "SNOMED". A null sourceTable or sourceField is stored as an empty
		/// string, not as NULL.
		/// </summary>
		public static void AddProcToFtsMaster(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code, string codeSystem="SNOMED", string sourceTable = null, string sourceField = null)
		{
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery("INSERT INTO fts_mr_coded_results_(enterprise_id, practice_id, person_id, seq_no, created_by, modified_by, create_timestamp, modify_timestamp, code_value, code_system, enc_id, source_table , source_field ) VALUES(@enterpriseId, @practiceId,@personId,@seqId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @code, @codingSystem , @encId, @table, @field) ",
						new SmartParam("@seqId", Guid.NewGuid()),
						new SmartParam("@encId", encId),
						new SmartParam("@enterpriseId", "00001"),
						new SmartParam("@personId", personID),
						new SmartParam("@practiceId", practiceId),
						new SmartParam("@code", code),
						new SmartParam("@codingSystem", codeSystem),
						new SmartParam("@table", sourceTable ?? string.Empty),
						new SmartParam("@field", sourceField ?? string.Empty)
						);

				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Fills only the live infant SNOMED code and its code system; the encounter goes into the
		/// enc_id column.
		/// </summary>
		public static void AddProcToOBpostpartPregHx(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery(@"INSERT INTO OB_postpartPregHx_(enterprise_id, practice_id, person_id,created_by, modified_by, create_timestamp, modify_timestamp,enc_id,txt_snomed_code_liveinf,txt_snomed_codesys_liveinf) VALUES(@enterpriseId, @practiceId,@personId,0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime),@encId, @code,@codingSystem) ",
						new SmartParam("@encId", encId),
						new SmartParam("@enterpriseId", "00001"),
						new SmartParam("@personId", personID),
						new SmartParam("@practiceId", practiceId),
						new SmartParam("@code", code),
						new SmartParam("@codingSystem", "SNOMED")
						);

				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Differs from AddProcToOBpostpartPregHx in its target table, in writing the encounter to
		/// encounterid, and in putting 'SNOMED' into the SQL as a literal.
		/// </summary>
		public static void AddProcToOBPostPartPregHxExtended(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string code)
		{
			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery(@"INSERT INTO OB_postpartPregHx_extended_(enterprise_id, practice_id, person_id,created_by, modified_by, create_timestamp, modify_timestamp,encounterid,txt_snomed_code_liveinf,txt_snomed_codesys_liveinf) VALUES(@enterpriseId, @practiceId,@personId,0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime),@encId, @code,'SNOMED' ) ",
						new SmartParam("@encId", encId),
						new SmartParam("@enterpriseId", "00001"),
						new SmartParam("@personId", personID),
						new SmartParam("@practiceId", practiceId),
						new SmartParam("@code", code)
						);

				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Deletes all Histories_master_ rows for the person, whichever column
		/// AddProToHistoriesMaster filled.
		/// </summary>
		public static void ClearHistoriesMaster(AgentInfo agentInfo, Guid personID)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery("DELETE from Histories_master_ where person_id = @personId ",
					new SmartParam("@personId", personID)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}

		/// <summary>
		/// Clears only OB_postpartPregHx_. Rows added by AddProcToOBPostPartPregHxExtended stay in
		/// the extended table.
		/// </summary>
		public static void ClearOBpostpartPregHx(AgentInfo agentInfo, Guid personID)
		{

			using (DatabaseClient db = CreateDBHelpersDatabaseClient())
			{
				try
				{
					db.ExecuteNonQuery("DELETE from OB_postpartPregHx_ where person_id = @personId ",
					new SmartParam("@personId", personID)
					);
				}
				catch (Exception ex)
				{
					agentInfo.Trace(ex.Message);
				}
			}
		}
	}


}
