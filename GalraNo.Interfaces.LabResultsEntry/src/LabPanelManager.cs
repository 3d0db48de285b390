/*
 * Loads lab result panels from the database into a DataTable and a parallel list of LabPanel
 * objects, and keeps the two in step as panels are added or removed. GetPanels builds a
 * parameterized SELECT through GetPanelSelectCmd, fills the table up to a row limit taken from
 * user preferences, and wraps each row with LabPanel.ImportPanel. AddPanel needs GetPanels to have
 * run first, since the table is null until then. UpdatePatientXRef maps a person to an external
 * patient id, updating the existing cross-reference row or inserting one when none matched.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public class LabPanelManager
	{
		/// <summary>
		/// Row cap used when the LAB_RESULTS_MAX_DISPLAY preference is empty.
		/// </summary>
		private const int DefaultMaxPanels = 1000;

		/// <summary>
		/// Rows behind m_PanelList; null until the first GetPanels call and replaced by the freshly
		/// filled table on each call.
		/// </summary>
		private DataTable m_PanelTable = null;

		/// <summary>
		/// LabPanel objects in the same order as the rows they were imported from; Panels and the
		/// indexer read from it.
		/// </summary>
		private System.Collections.ArrayList m_PanelList = new System.Collections.ArrayList();

		public LabPanelManager()
		{
		}

		public int Panels
		{
			get { return m_PanelList.Count;}
		}
		/// <summary>
		/// Index is zero-based into the list; an index outside 0..Panels-1 throws from ArrayList.
		/// </summary>
		public LabPanel this[int Index]
		{
			get { return (LabPanel)m_PanelList[Index];}
		}

		/// <summary>
		/// Returns the number of panels loaded. Each call clears the earlier table and list, so
		/// LabPanel objects from a previous call are no longer tracked. A null filter object adds
		/// no condition.
		/// </summary>
		public int GetPanels(bool ViewOrphans, Person PersonFltr, Provider PrvFltr, Location locFltr)
		{
			if (Globals.Instance.DBConnection == null)
				throw new System.Exception("Database connection is not available. Cannot read panels.");

			if(m_PanelTable == null)
				m_PanelTable = new DataTable("Panels");

			GalraNo.Data.DBDriver db = Globals.Instance.DBConnection;

			GalraNo.Data.DBCommand	cmd = GetPanelSelectCmd(ViewOrphans, PersonFltr, PrvFltr, locFltr);
			m_PanelTable.Clear();
			m_PanelList.Clear();
			using(DbDataAdapter adapter = (DbDataAdapter)db.CreateDataAdapter())
			{
				adapter.SelectCommand = (DbCommand)cmd.Command;
				using(DataSet ds = new DataSet())
				{
					// The preference is text; a non-empty value must parse as an integer or
					// Convert.ToInt32 throws. For example "50" fetches at most 50 rows starting at
					// row 0.
					string MaxPanels = UserPreferences.Preference(UserPreferences.PreferenceItems.LAB_RESULTS_MAX_DISPLAY);
					if(string.IsNullOrEmpty(MaxPanels))
						adapter.Fill(ds, 0, DefaultMaxPanels, "Panels");
					else
						adapter.Fill(ds, 0, Convert.ToInt32(MaxPanels), "Panels");
					// From here on, panels added by AddPanel go into the table with the query's
					// columns.
					m_PanelTable = ds.Tables[0];
				}

				// Gives every row a comments column before ImportPanel sees it, even when the
				// query returned none.
				if (m_PanelTable.Columns.IndexOf("comments") == -1)
					m_PanelTable.Columns.Add("comments");

				foreach(DataRow row in m_PanelTable.Rows)
				{
					LabPanel p = LabPanel.ImportPanel(row);
					m_PanelList.Add(p);
				}
			}

			// Keys the table on unique_obr_num after loading, so rows added later with a repeated
			// or null value in that column are rejected; if the loaded rows already repeat a
			// value, setting the key throws.
			m_PanelTable.PrimaryKey = new DataColumn[1] {m_PanelTable.Columns["unique_obr_num"]};

			return m_PanelList.Count;
		}

		/// <summary>
		/// Creates a row with the table's schema, lets LabPanel.NewPanel fill it, then adds the
		/// panel's m_PanelRow to the table and the panel to the list so both collections stay
		/// aligned.
		/// </summary>
		public LabPanel AddPanel()
		{
			DataRow NewRow = m_PanelTable.NewRow();
			LabPanel NewPanel = LabPanel.NewPanel(NewRow);
			m_PanelTable.Rows.Add(NewPanel.m_PanelRow);
			m_PanelList.Add(NewPanel);
			return	NewPanel;
		}

		/// <summary>
		/// The panel leaves the collections only when its own RemovePanel returns true; a Detached
		/// row is not in the table, so only the list entry is removed.
		/// </summary>
		public void RemovePanel(LabPanel panel)
		{
			if( panel != null && (panel.RemovePanel() == true) )
			{
				if(panel.m_PanelRow.RowState != DataRowState.Detached)
					m_PanelTable.Rows.Remove(panel.m_PanelRow);
				m_PanelList.Remove(panel);
			}
		}

		/// <summary>
		/// Only asks the panel to delete itself; the table and list are left as they are, and
		/// PanelCommited removes the panel when it receives a Deleted action.
		/// </summary>
		public void DeletePanel(LabPanel panel)
		{
			if( panel != null)
			{
				panel.DeletePanel();
			}
		}

		/// <summary>
		/// Returns without doing anything when any of the three ids is empty; a null id throws on
		/// Length. Both the UPDATE and the fallback INSERT run in Globals.Instance.Transaction.
		/// </summary>
		public void UpdatePatientXRef(string ExtSysID, string PersonID, string PatientID)
		{
			if (ExtSysID.Length == 0 || PersonID.Length == 0 || PatientID.Length == 0)
				return;

			// The numbered placeholders line up, by position, with the names array passed to
			// CreateCommand.
			string strSQL = "UPDATE person_external_xref SET external_id={0} WHERE external_system_id={1} AND person_id={2}";
			GalraNo.Data.DBDriver db = Globals.Instance.DBConnection;
			GalraNo.Data.DBCommand cmd = db.CreateCommand(CommandType.Text,
				Globals.Instance.Transaction,
				strSQL,
				new string[] { "external_id", "external_system_id", "person_id" });
			AddTextParameter(cmd, "external_id", PatientID);
			AddTextParameter(cmd, "external_system_id", ExtSysID);
			AddTextParameter(cmd, "person_id", PersonID);

			// Did not find the row, add new one
			if (cmd.ExecuteNonQuery() == 0)
			{
				// The logon user becomes both creator and modifier, and one server time is used
				// for both timestamps.
				DateTime currentTime = DBUtilities.GetServerTime();
				string userID = Convert.ToString(Globals.Instance.LogonUser.UserID);
				// Sent as text formatted by Convert.ToString with the current culture.
				string timestamp = Convert.ToString(currentTime);
				GalraNo.Data.DBCommand insertCmd = db.CreateCommand(CommandType.Text,
					Globals.Instance.Transaction,
					"INSERT INTO person_external_xref (external_system_id, person_id, external_id, created_by, create_timestamp, modified_by, modify_timestamp) VALUES ({0}, {1}, {2}, {3}, {4}, {5}, {6})",
					new string[] { "external_system_id", "person_id", "external_id", "created_by", "create_timestamp", "modified_by", "modify_timestamp" });
				AddTextParameter(insertCmd, "external_system_id", ExtSysID);
				AddTextParameter(insertCmd, "person_id", PersonID);
				AddTextParameter(insertCmd, "external_id", PatientID);
				AddTextParameter(insertCmd, "created_by", userID);
				AddTextParameter(insertCmd, "create_timestamp", timestamp);
				AddTextParameter(insertCmd, "modified_by", userID);
				AddTextParameter(insertCmd, "modify_timestamp", timestamp);
				insertCmd.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Every value, including ids and timestamps, is bound as a VARCHAR parameter.
		/// </summary>
		private static void AddTextParameter(GalraNo.Data.DBCommand cmd, string name, object value)
		{
			System.Data.IDbDataParameter p = cmd.CreateParameter(name, GalraNo.Data.DBCommand.DbDataTypes.VARCHAR);
			p.Value = value;
			cmd.Parameters.Add(p);
		}

		/// <summary>
		/// Each non-empty filter field appends an AND clause with the next placeholder number and
		/// adds its name and value to plNames and plVals at the same index, so nParam equals the
		/// list length and placeholder {n} pairs with entry n.
		/// </summary>
		private GalraNo.Data.DBCommand GetPanelSelectCmd(bool ViewOrphane, Person PersonFltr, Provider PrvFltr, Location locFltr)
		{
			int nParam = 0;
			string strFltr = "";
			// Matches a * or % anywhere in a value; such values are compared with LIKE, all others
			// with =.
			Regex r = new Regex("[\\*%]");

			// Construct a filter to query orphane panels based on input criteria
			System.Collections.ArrayList plNames = new System.Collections.ArrayList();
			System.Collections.ArrayList plVals = new System.Collections.ArrayList();
			if(PersonFltr != null)
			{
				if(PersonFltr["FIRST_NAME"].Length > 0)
				{
					plNames.Add("first_name");
					// * becomes the SQL wildcard %, so a first name of "Sm*" is bound as "Sm%" and
					// compared with LIKE.
					plVals.Add(PersonFltr["FIRST_NAME"].Replace('*', '%'));
					if(r.IsMatch(PersonFltr["FIRST_NAME"]))
						strFltr += string.Format("AND p.first_name LIKE {{{0}}} ", nParam++);
					else
						strFltr += string.Format("AND p.first_name = {{{0}}} ", nParam++);
				}
				if(PersonFltr["LAST_NAME"].Length > 0)
				{
					plNames.Add("last_name");
					plVals.Add(PersonFltr["LAST_NAME"].Replace('*', '%'));
					if(r.IsMatch(PersonFltr["LAST_NAME"]))
						strFltr += string.Format("AND p.last_name LIKE {{{0}}} ", nParam++);
					else
						strFltr += string.Format("AND p.last_name = {{{0}}} ", nParam++);
				}
				if(PersonFltr["MIDDLE_NAME"].Length > 0)
				{
					plNames.Add("middle_name");
					plVals.Add(PersonFltr["MIDDLE_NAME"].Replace('*', '%'));
					if(r.IsMatch(PersonFltr["MIDDLE_NAME"]))
						strFltr += string.Format("AND p.middle_name LIKE {{{0}}} ", nParam++);
					else
						strFltr += string.Format("AND p.middle_name = {{{0}}} ", nParam++);
				}
				if(PersonFltr["HOME_PHONE"].Length > 0)
				{
					plNames.Add("home_phone");
					plVals.Add(PersonFltr["HOME_PHONE"].Replace('*', '%'));
					if(r.IsMatch(PersonFltr["HOME_PHONE"]))
						strFltr += string.Format("AND p.home_phone LIKE {{{0}}} ", nParam++);
					else
						strFltr += string.Format("AND p.home_phone = {{{0}}} ", nParam++);
				}
				if(PersonFltr["DOB"].Length > 0)
				{
					plNames.Add("birthday");
					// DOB is always compared by equality, with no wildcard rewriting.
					plVals.Add(PersonFltr["DOB"]);
					strFltr += string.Format("AND p.birthday = {{{0}}} ", nParam++);
				}

				// Strips the leading "AND" and wraps the rest in parentheses, e.g. "AND
				// p.first_name = {0} AND p.last_name LIKE {1} " becomes "AND ( p.first_name = {0}
				// AND p.last_name LIKE {1} )".
				if(strFltr.Length > 0)
					strFltr = string.Format("AND ({0})", strFltr.Substring(3));
			}

			string PrvFltrStr = "";
			if(PrvFltr != null)
			{
				if(PrvFltr["PROVIDER_ID"].Length > 0)
				{
					plNames.Add("ord_phys_code");
					plVals.Add(PrvFltr["PROVIDER_ID"]);
					PrvFltrStr += string.Format("AND i.ord_phys_code = {{{0}}} ", nParam++);
				}

				if(PrvFltrStr.Length > 0)
					PrvFltrStr = string.Format("AND ({0})", PrvFltrStr.Substring(3));
			}

			string locFltrStr = "";
			if(locFltr != null)
			{
				if(locFltr["LOCATION_ID"].Length > 0)
				{
					plNames.Add("location_id");
					plVals.Add(locFltr["LOCATION_ID"]);
					locFltrStr += string.Format("AND i.location_id = {{{0}}} ", nParam++);
				}

				if(locFltrStr.Length > 0)
					locFltrStr = string.Format("AND ({0})", locFltrStr.Substring(3));
			}

			string strSQL = "";
			// Both queries join panel rows to patient rows on unique_pat_num and left-join
			// provider names, external system and person, so missing matches give nulls rather
			// than dropping the panel. Orphan mode picks panels whose enterprise or practice id is
			// empty or null and appends the three filter strings; the other branch picks panels
			// whose enterprise and practice ids are both '0' and appends no filter text.
			if(ViewOrphane)
				strSQL = string.Format(
					@"SELECT DISTINCT i.enterprise_id, i.practice_id, i.unique_obr_num, i.unique_pat_num, i.req_accession, i.ngn_order_num, i.person_id, i.obs_batt_id, i.test_desc, i.ord_phys_code, i.prod_accession, i.action_code, i.coll_date_time, i.requestor_field_1, i.requestor_field_2, i.producer_field_1, i.producer_field_2, i.order_result_stat, p.enterprise_id, p.practice_id, p.person_id, p.first_name, p.middle_name, p.last_name, p.alt_patient_id, p.mother_maiden, p.birthday, p.sex, p.home_phone, p.att_phys_code, p.requestor_id, p.external_system_id, p.date_time_regist, i.last_name as prv_last_name, i.first_name as prv_first_name, i.middle_name as prv_middle_name, e.external_system_name, r.person_nbr, r.ssn, p.producer_id, i.spec_rcv_date_time, i.coll_volume, i.coll_volume_units, i.spec_src_code1, i.spec_src_code1_txt, i.spec_add_code1_txt, i.clinical_info, i.req_date_time, i.location_id, i.coll_date_time_tz, i.spec_rcv_date_time_tz, i.req_date_time_tz FROM (SELECT i.*, m.last_name, m.first_name, m.middle_name FROM lab_results_obr_i i LEFT JOIN provider_mstr m ON m.provider_id = i.ord_phys_code)i, lab_results_p p LEFT JOIN external_system e on p.external_system_id = e.external_system_id LEFT JOIN Person r ON p.person_id = r.person_id WHERE i.unique_pat_num = p.unique_pat_num AND ( (i.enterprise_id = '' OR i.enterprise_id IS NULL) OR (i.practice_id = '' OR i.practice_id IS NULL)) {0} {1} {2}",
				strFltr, PrvFltrStr, locFltrStr);
			else
				strSQL = string.Format(
					@"SELECT DISTINCT i.enterprise_id, i.practice_id, i.unique_obr_num, i.unique_pat_num, i.req_accession, i.ngn_order_num, i.person_id, i.obs_batt_id, i.test_desc, i.ord_phys_code, i.prod_accession, i.action_code, i.coll_date_time, i.requestor_field_1, i.requestor_field_2, i.producer_field_1, i.producer_field_2, i.order_result_stat, p.enterprise_id, p.practice_id, p.person_id, p.first_name, p.middle_name, p.last_name, p.alt_patient_id, p.mother_maiden, p.birthday, p.sex, p.home_phone, p.att_phys_code, p.requestor_id, p.external_system_id, p.date_time_regist, i.last_name as prv_last_name, i.first_name as prv_first_name, i.middle_name as prv_middle_name, e.external_system_name, r.person_nbr, r.ssn, p.producer_id, i.spec_rcv_date_time, i.coll_volume, i.coll_volume_units, i.spec_src_code1, i.spec_src_code1_txt, i.spec_add_code1_txt, i.clinical_info, i.req_date_time, i.location_id, i.coll_date_time_tz, i.spec_rcv_date_time_tz, i.req_date_time_tz FROM (SELECT i.*, m.last_name, m.first_name, m.middle_name FROM lab_results_obr_i i LEFT JOIN provider_mstr m ON m.provider_id = i.ord_phys_code)i, lab_results_p p LEFT JOIN external_system e on p.external_system_id = e.external_system_id LEFT JOIN Person r ON p.person_id = r.person_id WHERE i.unique_pat_num = p.unique_pat_num AND i.enterprise_id = '0' AND i.practice_id = '0'"
					);

			// Create the final SQL statement
			GalraNo.Data.DBDriver db = Globals.Instance.DBConnection;

			// Parameter names in placeholder order, so {0}, {1}, ... map to them.
			string[] sqlparams = plNames.ToArray( typeof(string) ) as string[];

			GalraNo.Data.DBCommand cmd = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, strSQL, sqlparams);
			for(int i = 0; i < nParam; i++)
			{
				object oVal = plVals[i];
				string strNm = (string)plNames[i];
				
				System.Data.IDbDataParameter p = cmd.CreateParameter(strNm, GalraNo.Data.DBCommand.DbDataTypes.VARCHAR);
				p.Value = oVal;
				cmd.Parameters.Add(p);
			}

			return cmd;
		}
		/// <summary>
		/// On a Deleted action, takes the panel's row out of the table and the panel out of the
		/// list; other actions leave both collections alone.
		/// </summary>
		protected void PanelCommited(object sender, LabPanelEventArgs e)
		{
			if(e.ActionPerformed == LabPanelEventArgs.PanelAction.Deleted )
			{
				m_PanelTable.Rows.Remove(e.Panel.m_PanelRow);
				m_PanelList.Remove(e.Panel);
			}
		}
	}
}
