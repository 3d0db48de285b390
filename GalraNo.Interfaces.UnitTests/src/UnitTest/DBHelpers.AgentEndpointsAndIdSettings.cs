/*
 * Seeds, reads and cleans up database rows for interface unit tests: immunization agent
 * registration and endpoint lookup, survey answers, person death status, code cross-references,
 * provider sub-grouping lists, charge closing data, queue rows, users linked to providers, and
 * workflow task checks. It also builds the agent ID matching settings. Every database method opens
 * its own client in a using block and disposes it before returning, so no connection is shared
 * between calls. GetChargeClosingDate is the exception: its table is handed back to the caller.
 * Many writers catch every exception and send only its message to the agent trace, so a failed
 * statement does not stop the test. SetUpImmunizationUrl writes exactly the three rows that
 * GetEndpoint joins, and it uses FoundImmunizationAgent to skip work when the agent is already
 * registered.
 */
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.RosettaMgr.ExtSPOptions;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.CrossReferenceManager;
using System;
using GalraNo.Interfaces.RosettaMgr.AgentConfigurations;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.IREMUpgrade.BusinessLayer;
using GalraNo.Interfaces.IREMUpgrade.Common;
using GalraNo.Interfaces.IREMUpgrade.Test;
using System.Data;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.UnitTest
{
	public partial class DBHelpers
	{
		#region Immunizations

		/// <summary>
		/// Gets the endpoint.
		/// </summary>
		/// <param name="agentName">Name of the agent.</param>
		public static string GetEndpoint(string agentName)
		{
			// Stays empty when the query matches no row, so callers get an empty string rather
			// than null for an unknown agent.
			string endpoint = string.Empty;

			// The inner join needs both an interface ID row and a subscription for the event. The
			// left join keeps the agent even without an option row, and isnull turns a missing
			// option value into an empty string.
			string SQLEP = @"SELECT sub.agent_name, isnull(opt.option_value, '') endpointURI, ids.agent_type
                        FROM Intrf_Interface_IDs ids 
                        INNER JOIN Intrf_Subscriptions sub
                          ON ids.interface_name = sub.agent_name 
                        LEFT OUTER JOIN Configuration_Options opt
                          ON ids.interface_name = opt.instance_name
                         AND opt.app_name = @AppName
                         AND opt.key_name = @OptName
                        WHERE
	                        sub.event = @Event 
                            AND sub.agent_name = @AgentName";

			using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance)) {
				// The app name, option key and event here are the same literals
				// SetUpImmunizationUrl inserts, so an agent created there is found by this query.
				using (SmartDataTable dtEP = new SmartDataTable(SQLEP, dbClient, Concurrency.LastCallWins,
					new SmartParam("@AppName", "Rosetta Interface Engine"), new SmartParam("@OptName", "ServiceEndpointURI"), new SmartParam("@Event", "ImmunizationQuery"),new SmartParam("@AgentName", agentName)))
				{
					int rowCTEP = dtEP.Count;
					// Each row overwrites endpoint, so when several rows match, for example
					// several option rows for one agent, the value from the last row read is
					// returned.
					for (int k = 0; k < rowCTEP; k++)
					{
						// Index 1 is the endpointURI column of the select list, already converted
						// from null to empty by isnull.
						endpoint = dtEP[k][1].GetString();

					}
				}

			}
			return endpoint;
		}

		/// <summary>
		/// Foundimmunizations the agent.
		/// </summary>
		/// <param name="agentName">Name of the agent.</param>
		public static NGValue FoundImmunizationAgent(string agentName)
		{
			NGValue foundImmunizationAgent;
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// The value holds the matched interface name. SetUpImmunizationUrl treats an
				// IsNullOrEmpty result as "agent not registered".
				foundImmunizationAgent = dbCli.ExecuteSmartValue("SELECT interface_name FROM Intrf_interface_IDs WHERE interface_name = @agentName ", new SmartParam("@agentName", agentName));
			}
			return foundImmunizationAgent;
		}
		/// <summary>
		/// Set up immunization URL.
		/// </summary>
		/// <param name="agentInfo">The agent info.</param>
		/// <param name="agentName">Name of the agent.</param>
		public static void SetUpImmunizationUrl(AgentInfo agentInfo, string agentName)
		{
			// This existence check makes repeated setup calls harmless. Once the interface ID row
			// exists, nothing is inserted, even if the subscription or option row is absent.
			NGValue foundImmunizationAgent = FoundImmunizationAgent(agentName);
			if (!foundImmunizationAgent.IsNullOrEmpty)
			{
				return;
			}

			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				try
				{
					// The inserts run in this order: ID row with a fresh Guid, then the
					// ImmunizationQuery subscription, then the ServiceEndpointURI option row.
					// These are the three tables GetEndpoint joins. No option_value is written, so
					// the endpoint text must be set elsewhere.
					dbCli.ExecuteNonQuery("INSERT INTO Intrf_interface_IDs(interface_name, agent_type, uniq_id) VALUES(@interface_name, @agent_type,@uniq_id) ",
						new SmartParam("@interface_name", agentName), new SmartParam("@agent_type", "Immunization Order Web Service Export Agent"), new SmartParam("@uniq_id", Guid.NewGuid()));
					dbCli.ExecuteNonQuery("INSERT INTO Intrf_Subscriptions(agent_name, event, created_by, modified_by, create_timestamp, modify_timestamp) VALUES(@agent_name, @event,0,0, getdate(), getdate() ) ",
						new SmartParam("@agent_name", agentName), new SmartParam("@event", "ImmunizationQuery"));
					dbCli.ExecuteNonQuery("INSERT INTO configuration_options(app_name, instance_name, key_name, created_by, create_timestamp, modified_by, modify_timestamp)VALUES (@app_name, @instance_name, @key_name, 0, getdate(), 0, getdate())",
						new SmartParam("@app_name", "Rosetta Interface Engine"), new SmartParam("@instance_name", agentName), new SmartParam("@key_name", "ServiceEndpointURI"));
				}
				catch (Exception ie)
				{
					// Only the message is traced. Inserts that ran before the failing one are not
					// undone by this method, so a partial registration can remain and will block
					// later calls through the existence check.
					agentInfo.Trace(ie.Message);
				}
			}



		}
		#endregion

		#region VR-12

		/// <summary>
		/// Set functional statuses
		/// </summary>
		/// <param name="agentInfo">Rosetta Agent information</param>
		/// <param name="personID">Person this pertains to</param>
		public static void AddFunctionalStatuses(AgentInfo agentInfo, Guid personID, string practiceId, Guid encId, string bpCode,
			string ghCode, string mhCode, string pfCode, string sfCode, string vreCode, string vrfCode, string vtCode,
			string generalHealthStatus = "",
			string moderateActivityStatus = "",
			string climbingStairStatus = "",
			string physicalHealthAccomplishedStatus = "",
			string physicalOtherActivityStatus = "",
			string emotionalHealthAccomplishedStatus = "",
			string emotionalOtherActivityStatus = "",
			string painInterfereStatus = "",
			string calmAndPeaceStatus = "",
			string energyStatus = "",
			string blueStatus = "",
			string problemInterfereStatus = "",
			string ratePhysicalStatus = "",
			string rateEmotionalStatus = "")
		{
			// Every status parameter defaults to an empty string, so a test can fill in only the
			// answers it needs. Empty answers are still written as empty values, not left out.
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				try
				{
					// Enterprise id is fixed at "00001" while practice, person and encounter come
					// from the caller. created_by and modified_by are 0, and both timestamps use
					// one fixed literal instead of the current time.
					dbCli.ExecuteNonQuery(@"INSERT INTO Vr_12_health_survey_ (enterprise_id, practice_id, person_id, enc_id, created_by, modified_by, create_timestamp, modify_timestamp, atxt_bp_code_value, atxt_gh_code_value, atxt_mh_code_value, atxt_pf_code_value, atxt_sf_code_value, atxt_vre_code_value, atxt_vrp_code_value, atxt_vt_code_value, opt_health, opt_moderate_activities, opt_stairs, opt_physical_accomplished, opt_physical_other, opt_emotional_accomplished, opt_emotional_other, opt_pain_interfere, opt_calm_peace, opt_energy, opt_blue, opt_problems_interfered, opt_rate_physical, opt_rate_emotional) VALUES(@enterpriseId, @practiceId,@personId,@encId, 0,0, CAST(0x0000A13C0009B22D AS DateTime), CAST(0x0000A13C0009B22D AS DateTime), @bpCode, @ghCode, @mhCode, @pfCode, @sfCode, @vreCode, @vrfCode, @vtCode, @generalHealthStatus, @moderateActivityStatus, @climbingStairStatus, @physicalHealthAccomplishedStatus, @physicalOtherActivityStatus, @emotionalHealthAccomplishedStatus, @emotionalOtherActivityStatus, @painInterfereStatus, @calmAndPeaceStatus, @energyStatus, @blueStatus, @problemInterfereStatus, @ratePhysicalStatus, @rateEmotionalStatus) ",
						new SmartParam("@encId", encId), new SmartParam("@enterpriseId", "00001"), new SmartParam("@personId", personID), new SmartParam("@practiceId", practiceId), new SmartParam("@bpCode", bpCode), new SmartParam("@ghCode", ghCode), new SmartParam("@mhCode", mhCode),
						new SmartParam("@pfCode", pfCode), new SmartParam("@sfCode", sfCode), new SmartParam("@vreCode", vreCode), new SmartParam("@vrfCode", vrfCode), new SmartParam("@vtCode", vtCode), new SmartParam("@generalHealthStatus", generalHealthStatus),
						new SmartParam("@moderateActivityStatus", moderateActivityStatus), new SmartParam("@climbingStairStatus", climbingStairStatus), new SmartParam("@physicalHealthAccomplishedStatus",physicalHealthAccomplishedStatus),
						new SmartParam("@physicalOtherActivityStatus", physicalOtherActivityStatus), new SmartParam("@emotionalHealthAccomplishedStatus", emotionalHealthAccomplishedStatus), new SmartParam("@emotionalOtherActivityStatus", emotionalOtherActivityStatus),
						new SmartParam("@painInterfereStatus", painInterfereStatus), new SmartParam("@calmAndPeaceStatus", calmAndPeaceStatus), new SmartParam("@energyStatus", energyStatus), new SmartParam("@blueStatus", blueStatus),
						new SmartParam("@problemInterfereStatus", problemInterfereStatus), new SmartParam("@ratePhysicalStatus", ratePhysicalStatus), new SmartParam("@rateEmotionalStatus", rateEmotionalStatus)
							);
				}
				catch (Exception ie)
				{
					// A failed insert is only traced, so the test carries on without the survey
					// row.
					agentInfo.Trace(ie.Message);
				}
			}
		}

		/// <summary>
		/// Removes every survey row for the person across all encounters, which undoes all earlier
		/// AddFunctionalStatuses calls for them. Matching no row is not an error.
		/// </summary>
		public static void RemoveFunctionalStatuses(AgentInfo agentInfo, Guid personID)
		{
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				try
				{
					dbCli.ExecuteNonQuery("DELETE from Vr_12_health_survey_ where person_id = @personID ",
						new SmartParam("@personID", personID));

				}
				catch (Exception ie)
				{
					agentInfo.Trace(ie.Message);
				}
			}
		}


		/// <summary>
		/// isExpired becomes "Y" or "N" in expired_ind, and deathCode is written unchanged. Only
		/// the row for the given person is updated.
		/// </summary>
		public static void UpdatePersonInfo(AgentInfo agentInfo, Guid personID, bool isExpired, string deathCode)
		{
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				try
				{
					dbCli.ExecuteNonQuery("Update person set expired_ind = @isDead, cause_of_death_code = @deathCode where person_id = @personid ",
						new SmartParam("@isDead", (isExpired ? "Y" : "N")), new SmartParam("@deathCode", deathCode), new SmartParam("@personid", personID));

				}
				catch (Exception ie)
				{
					agentInfo.Trace(ie.Message);
				}
			}
		}

		/// <summary>
		/// Generic insert into intrf_codetable with no code validations
		/// #9684 ProblemList() requires code_type & code_set 
		/// </summary>
		/// <param name="agentInfo">Rosetta Agent information</param>
		/// <param name="codeType">Code (e.g. 'obs_prof')</param>
		public static void EnsureCodeXrefExists(AgentInfo agentInfo, string codeType, string internalId, string externalId)
		{

			//#9684 - Some SP cannot resolve the provided external_system_id w/the code_table_external_system_id.
			string external_system_id = string.Empty;
			// CodeTablesExternalSystemId wins when it holds non-whitespace text. A null, empty or
			// blank value such as "  " falls back to ExternalSystemID.
			if (!string.IsNullOrWhiteSpace(agentInfo.CodeTablesExternalSystemId))
			{
				external_system_id = agentInfo.CodeTablesExternalSystemId;
			}
			else
			{
				external_system_id = agentInfo.ExternalSystemID;
			}

			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				try
				{
					// Deleting on code type, external system and internal id before inserting
					// makes repeated calls replace the mapping instead of adding duplicates. The
					// external id is not part of the delete key, so calling again with a new
					// external id swaps the old one out.
					dbCli.ExecuteNonQuery("DELETE FROM intrf_code_tables WHERE code_type = @codeType AND external_system_id = @externalSysId AND internal_rec_id = @internalRecId",
						new SmartParam("@codeType", codeType), new SmartParam("@externalSysId", external_system_id), new SmartParam("@internalRecId", internalId));
					// NEWID and GETDATE are evaluated by the database. created_by and modified_by
					// are 0, as in the other helper inserts.
					dbCli.ExecuteNonQuery("INSERT INTO intrf_code_tables (uniq_id, code_type, external_system_id, internal_rec_id, external_rec_id, create_timestamp, created_by, modified_by, modify_timestamp)" +
						"VALUES (NEWID(), @codeType, @externalSysId, @internalRecId, @externalRecId, GETDATE(), 0, 0, GETDATE())",
						new SmartParam("@codeType", codeType), new SmartParam("@externalSysId", external_system_id), new SmartParam("@internalRecId", internalId), new SmartParam("@externalRecId", externalId));
				}
				catch (Exception ie)
				{
					// If the delete succeeds and the insert fails, the old mapping is gone and
					// only the message is traced.
					agentInfo.Trace(ie.Message);
				}
			}
		}

		#endregion

		#region MDM
		/// <summary>
		/// Adds cardiology and cytology to mstr_list and intfr_mstr_lists.
		/// </summary>
		public static void AddProviderSubGroupings()
		{
			// Removes every system-2210 mapping that points at any provider_subgrouping item, so
			// the insert-selects below do not stack duplicates on repeated runs. This method has
			// no try/catch, so database errors reach the calling test.
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				dbCli.ExecuteNonQuery("delete from intrf_mstr_lists where internal_rec_id in (select mstr_list_item_id from mstr_lists where mstr_list_type = 'provider_subgrouping') and external_system_id = 2210");
				using (SmartDataTable dataTable = new SmartDataTable("select * from mstr_lists where mstr_list_type = 'provider_subgrouping' and mstr_list_item_desc = 'Cardiology'", dbCli))
				{
					// A missing Cardiology item is created with a new id. An existing one is kept
					// and has delete_ind reset to 'N', which restores it if it had been flagged
					// deleted.
					if (dataTable.Count == 0)
					{
						dbCli.ExecuteNonQuery("INSERT INTO mstr_lists(mstr_list_type, mstr_list_item_desc, list_order, cache_ind, external_id, delete_ind, created_by, modified_by, show_in_emr_ind, mstr_list_item_id, enterprise_id, practice_id, brilelix_ind)"
							+ "VALUES('provider_subgrouping', 'Cardiology', 1, 'Y', NULL, 'N', 0, 0, 'Y', newid(), '00000', '0000', 'N')");
					}
					else
					{
						dbCli.ExecuteNonQuery("update mstr_lists set delete_ind = 'N' where mstr_list_type = 'provider_subgrouping' and mstr_list_item_desc = 'Cardiology'");
					}
					// The insert-select maps each matching Cardiology row to system 2210, using
					// the item description itself as external_rec_id. That is why
					// GetSubGroupingExtId("Cardiology") returns "Cardiology".
					dbCli.ExecuteNonQuery("INSERT INTO intrf_mstr_lists(uniq_id, internal_rec_id, code_type, external_rec_id, external_system_id, created_by, modified_by)"
						+ "select NEWID(), mstr_list_item_id, mstr_list_type, mstr_list_item_desc, '2210', 0, 0 from mstr_lists where mstr_list_type = 'provider_subgrouping' and mstr_list_item_desc = 'Cardiology'");
				}
				// The same create-or-restore and mapping steps are repeated for Cytology.
				using (SmartDataTable dataTable1 = new SmartDataTable("select * from mstr_lists where mstr_list_type = 'provider_subgrouping' and mstr_list_item_desc = 'Cytology'", dbCli))
				{
					if (dataTable1.Count == 0)
					{
						dbCli.ExecuteNonQuery("INSERT INTO mstr_lists(mstr_list_type, mstr_list_item_desc, list_order, cache_ind, external_id, delete_ind, created_by, modified_by, show_in_emr_ind, mstr_list_item_id, enterprise_id, practice_id, brilelix_ind)"
							+ "VALUES('provider_subgrouping', 'Cytology', 1, 'Y', NULL, 'N', 0, 0, 'Y', newid(), '00000', '0000', 'N')");
					}
					else
					{
						dbCli.ExecuteNonQuery("update mstr_lists set delete_ind = 'N' where mstr_list_type = 'provider_subgrouping' and mstr_list_item_desc = 'Cytology'");
					}
					dbCli.ExecuteNonQuery("INSERT INTO intrf_mstr_lists(uniq_id, internal_rec_id, code_type, external_rec_id, external_system_id, created_by, modified_by)"
						+ "select NEWID(), mstr_list_item_id, mstr_list_type, mstr_list_item_desc, '2210', 0, 0 from mstr_lists where mstr_list_type = 'provider_subgrouping' and mstr_list_item_desc = 'Cytology'");
				}
			}
		}

		/// <summary>
		/// Gets the sub grouping identifier.
		/// </summary>
		/// <param name="providerSubGroupName">Name of the provider sub group.</param>
		public static string GetSubGroupingId(string providerSubGroupName)
		{
			string subgroupId;
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// The first column of the matching item is read as a Guid and returned in its
				// string form for use as an internal id.
				subgroupId = dbCli.ExecuteSmartValue("select mstr_list_item_id from mstr_lists where mstr_list_type = 'provider_subgrouping' and mstr_list_item_desc = @providerSubGroupName", new SmartParam("@providerSubGroupName", providerSubGroupName)).GetSysGuid().ToString();
			}
			return subgroupId;
		}

		/// <summary>
		/// Gets the sub grouping ext identifier.
		/// </summary>
		/// <param name="providerSubGroupName">Name of the provider sub group.</param>
		public static string GetSubGroupingExtId(string providerSubGroupName)
		{
			string subgroupExtId;
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// The join matches only system-2210 provider_subgrouping mappings for the named
				// item, which are the rows AddProviderSubGroupings writes. For those rows the
				// external id equals the description.
				subgroupExtId = dbCli.ExecuteSmartValue("select external_rec_id from intrf_mstr_lists join mstr_lists on intrf_mstr_lists.internal_rec_id = mstr_lists.mstr_list_item_id and mstr_list_item_desc = @providerSubGroupName where intrf_mstr_lists.code_type = 'provider_subgrouping' and intrf_mstr_lists.external_system_id = 2210",
					new SmartParam("@providerSubGroupName", providerSubGroupName)).GetString();
			}
			return subgroupExtId;
		}

		#endregion

		#region Raise Charge

		/// <summary>
		/// Gets the charge closing date.
		/// </summary>
		/// <param name="extChargeId">The ext charge identifier.</param>
		public static SmartDataTable GetChargeClosingDate(string extChargeId)
		{
			// The query joins the charge cross-reference to charges through internal_rec_id =
			// emr_uniq_id and filters on the external charge id, returning closing date, override
			// date and note.
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// The table is returned undisposed, so the caller owns and disposes it.
				SmartDataTable dataTable = new SmartDataTable("SELECT closing_date, override_closing_date, note FROM intrf_charge_xref x, charges c WHERE x.internal_rec_id = c.emr_uniq_id AND x.external_rec_id = @externlaChargeId",
					dbCli, new SmartParam("@externlaChargeId", extChargeId));
				return dataTable;
			}
		}

		#endregion

		/// <summary>
		/// Sets up agent with single ID settings.
		/// </summary>
		/// <param name="agentInfo">The agent information.</param>
		public static AgentInfo SetUpAgentWithSingleIDSettings(GalraNo.Interfaces.Common.AgentInfo agentInfo)
		{
			//pid.3 identifier with orchard
			IDCollection iDCollection = new IDCollection(agentInfo.Options);
			// Only two items are added. Index 0 is fully configured below as the primary PID3
			// match, and index 1 (Numeric) keeps its defaults.
			iDCollection.Add(new IDItem(IDOptions.IDType.None));
			iDCollection.Add(new IDItem(IDOptions.IDType.Numeric));   //Tell agent database match is Numeric.

			iDCollection[0].PrimaryMatch = true;
			iDCollection[0].MsgLocation = "PID3";
			iDCollection[0].ExtSystem = "Orchard";
			iDCollection[0].TypeCode = "EID";
			iDCollection[0].Authority = "Orchard";
			iDCollection[0].AuthorityID = "2.1";
			iDCollection[0].AuthorityType = "ISO";

			// The collection is serialized and stored under the "IDSettings" key, replacing any
			// earlier value. The same agentInfo is returned so the call can be chained.
			agentInfo.Options["IDSettings"] = new NGValue(iDCollection.SerializeThis());

			return agentInfo;
		}

		/// <summary>
		/// Sets up agent identifier settings.
		/// </summary>
		/// <param name="agentInfo">The agent information.</param>
		public static IDCollection SetUpAgentIdSettings(GalraNo.Interfaces.Common.AgentInfo agentInfo)
		{
			//pid.3 identifier with orchard
			IDCollection iDCollection = new IDCollection(agentInfo.Options);
			// Six items are added, and their positions 0 to 5 are the indexes configured below.
			// Only index 1 is Numeric and index 5 is String.
			iDCollection.Add(new IDItem(IDOptions.IDType.None));
			iDCollection.Add(new IDItem(IDOptions.IDType.Numeric));   //Tell agent database match is Numeric.
			iDCollection.Add(new IDItem(IDOptions.IDType.None));
			iDCollection.Add(new IDItem(IDOptions.IDType.None));      //second 
			iDCollection.Add(new IDItem(IDOptions.IDType.None));      //third 
			iDCollection.Add(new IDItem(IDOptions.IDType.String));   //Tell agent database match is String.

			// Index 0 is the only primary match. Indexes 1 to 5 are all marked as secondary
			// matches.
			iDCollection[0].PrimaryMatch = true;
			iDCollection[0].MsgLocation = "PID3";
			iDCollection[0].ExtSystem = "Orchard";
			iDCollection[0].TypeCode = "EID";
			iDCollection[0].Authority = "Orchard";
			iDCollection[0].AuthorityID = "2.1";
			iDCollection[0].AuthorityType = "ISO";

			// Index 1 sets only the location and secondary flag, so its system, type code and
			// authority keep their defaults.
			iDCollection[1].MsgLocation = "PID3";
			iDCollection[1].SecondaryMatch = true;

			iDCollection[2].SecondaryMatch = true;
			iDCollection[2].MsgLocation = "PID3";
			iDCollection[2].ExtSystem = "LabCorp";
			iDCollection[2].TypeCode = "EID";
			iDCollection[2].Authority = "LabCorp";
			iDCollection[2].AuthorityID = "1.2";
			iDCollection[2].AuthorityType = "ISO";

			// Index 3 uses authority type ISS with an empty authority id, unlike indexes 0 and 2,
			// which are ISO with authority ids.
			iDCollection[3].SecondaryMatch = true;
			iDCollection[3].MsgLocation = "PID3";
			iDCollection[3].ExtSystem = "LabTrak";
			iDCollection[3].TypeCode = "EID";
			iDCollection[3].Authority = "LapTrak";
			iDCollection[3].AuthorityID = string.Empty;
			iDCollection[3].AuthorityType = "ISS";

			// Indexes 4 and 5 read from PID2 instead of PID3, have type codes SID and SSD, and set
			// no authority id or authority type.
			iDCollection[4].SecondaryMatch = true;
			iDCollection[4].MsgLocation = "PID2";
			iDCollection[4].ExtSystem = "LabTrak";
			iDCollection[4].Authority = "LabTrak";
			iDCollection[4].TypeCode = "SID";

			iDCollection[5].SecondaryMatch = true;
			iDCollection[5].MsgLocation = "PID2";
			iDCollection[5].ExtSystem = "LabTrak";
			iDCollection[5].Authority = "LabTrak";
			iDCollection[5].TypeCode = "SSD";

			// Unlike SetUpAgentWithSingleIDSettings, nothing is serialized into agentInfo.Options
			// here, so the caller must store the returned collection if the agent should use it.
			return iDCollection;
		}

		public static int GetCountfromPatientAllergyReactions(string personId)
		{
			int count = 0;

			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// Counts reaction rows joined to their allergy through patient_allergy_id. A
				// person with allergies but no reactions gives 0.
				count = dbCli.ExecuteSmartValue("SELECT count(*) FROM patient_allergy pa, patient_allergy_reactions par where pa.uniq_id = par.patient_allergy_id AND person_id=@personId ", new SmartParam("@personId", personId)).GetInt32Safe();
			}

			return count;
		}

		public static string DELETEQueueForNames(string lastName, string firstName)
		{
			string ret;

			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// Deletes every queue row with that exact last and first name, and returns the
				// ExecuteNonQuery result converted to text.
				ret = dbCli.ExecuteNonQuery("DELETE FROM intrf_queue where last_name=@lastName AND first_name = @firstName",
					new SmartParam("@lastName", lastName), new SmartParam("@firstName", firstName)).ToString();
			}

			return ret;
		}

		public static string GetQueuePracticeId(string lastName, string firstName)
		{
			string res;

			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// The first practice_id found for the name pair is returned in its string form.
				res = dbCli.ExecuteSmartValue("SELECT practice_id FROM intrf_queue where last_name=@lastName AND first_name = @firstName",
					new SmartParam("@lastName", lastName), new SmartParam("@firstName", firstName)).ToString();
			}
			return res;
		}

		public static void AddLabOrderXref(AgentInfo agentInfo, string orderGuid, string fillerNum)
		{
			// The job maps the order Guid to the filler number as a BLabOrdersId cross-reference.
			// It is committed right away, using a client from agentInfo.CreateDBClient rather than
			// the helper client the other methods use.
			agentInfo.CrossReferenceManager.AddJob(new NGValue(orderGuid), fillerNum, CrossReferenceType.BLabOrdersId);
			using (DatabaseClient dbCli = agentInfo.CreateDBClient())
			{
				agentInfo.CrossReferenceManager.CommitJobs(dbCli);
			}
		}

		public static int AddUserToProvider(AgentInfo agentInfo, string providerId, string logInId)
		{
			int id;
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// The new id is the highest existing user_id plus one. For example, a maximum of
				// 57 gives 58.
				id = Convert.ToInt32(dbCli.ExecuteSmartValue("SELECT top 1 user_id FROM user_mstr order by user_id desc").ToString()) + 1;
				// Any user with the same login is removed first, so repeated runs keep one user
				// per login. The new row gets fixed enterprise and practice ids.
				dbCli.ExecuteNonQuery("delete from user_mstr where login_id = @loginId", new SmartParam("@loginId", logInId));
				dbCli.ExecuteNonQuery("insert into user_mstr (enterprise_id,  practice_id, user_id, allow_pswd_change_ind, password_expires_ind, force_new_pwd_ind, delete_ind, created_by, modified_by, optik_user_ind, deact_invalid_login_user_ind, credentialed_staff_ind, login_id) values ('00001', '0001', @userid, 'Y', 'Y', 'N', 'N', 0, 0, 'N', 'N', 'N', @loginId )",
						new SmartParam("@userid", id), new SmartParam("@loginId", logInId));
				// Clears any provider link left on this user id before linking it to the given
				// provider.
				dbCli.ExecuteNonQuery("delete from user_provider_xref where user_id = @userId", new SmartParam("@userId", id));
				dbCli.ExecuteNonQuery("insert into user_provider_xref (enterprise_id,  practice_id, user_id, provider_id) values ('00001', '0001', @userid, @providerId)",
						new SmartParam("@userid", id), new SmartParam("@providerId", providerId));
			}
			// The caller keeps this id for RemoveUser and IsWorkflowTasked.
			return id;
		}

		public static void RemoveUser(AgentInfo agentInfo, int userId)
		{
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// Deletes both the user row and its provider link, the two rows AddUserToProvider
				// creates.
				dbCli.ExecuteNonQuery("delete from user_mstr where user_id = @userId", new SmartParam("@userId", userId));
				dbCli.ExecuteNonQuery("delete from user_provider_xref where user_id = @userId", new SmartParam("@userId", userId));
			}
		}

		public static bool IsWorkflowTasked(int userId, string taskSubject = "Unit Test")
		{
			decimal count;
			using (DatabaseClient dbCli = CreateDBHelpersDatabaseClient())
			{
				// Only to-do rows whose subject equals taskSubject exactly are counted, with "Unit
				// Test" as the default subject.
				count = dbCli.ExecuteScalar("select count(*) from user_todo_list where task_subj = @taskSubject and user_id = @userId ", new SmartParam("@userId", userId), new SmartParam("@taskSubject", taskSubject));
			}
			// Returns true when the user has at least one matching task, and false for zero.
			return (count > 0 ? true : false);
		}
	}
}
