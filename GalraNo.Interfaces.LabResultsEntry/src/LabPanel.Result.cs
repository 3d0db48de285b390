/*
 * Manages the panel's result rows. AddResult and RemoveResult keep m_Results, m_ResultTable and
 * the SEQ_NUM numbering in step. ReadResults reloads both from lab_results_obx for this OBR
 * number, skipping rows marked deleted.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// Summary description for LabPanel.
	/// </summary>
	public partial class LabPanel
	{
		#region Public methods
		/// <summary>
		/// Adds a new result.
		/// </summary>
		/// <returns></returns>
		public LabResult AddResult()
		{
			DataRow dataRow = m_ResultTable.NewRow();
			LabResult result = LabResult.NewResult(this, dataRow);

			m_Results.Add(result);

			// Numbers are assigned before the row joins the table. Passing false keeps gaps left
			// by deleted results, so a result added after A(1) and a deleted B gets 3.
			AssignRsltSeqNum(false);

			m_ResultTable.Rows.Add(dataRow);
			return result;
		}

		/// <summary>
		/// Removes a result.
		/// </summary>
		/// <param name="result"></param>
		public void RemoveResult(LabResult result)
		{
			result.RemoveResult();
			m_ResultTable.Rows.Remove(result.m_ResultRow);
			m_Results.Remove(result);

			// Renumbering with reuse closes the gap; after removing the second of three results,
			// the third becomes 2.
			AssignRsltSeqNum(true);
		}

		/// <summary>
		/// Deletes a result.
		/// </summary>
		/// <param name="result"></param>
		public void DeleteResult(LabResult result)
		{
			// Only flags the result through LabResult. It stays in both collections until
			// SavePanel sees its save reported as Deleted or Detached.
			result.DeleteResult();
		}
		#endregion

		#region Read Results
		/// <summary>
		/// Reads the results of this panel from the database.
		/// </summary>
		public void ReadResults()
		{
			object obrNum = m_PanelRow["unique_obr_num"];
			string guid = Convert.IsDBNull(obrNum) ? "" : Convert.ToString(obrNum);

			if (guid.Length == 0)
				throw new Exception("This panel is in invalid state. It cannot be uniquly identified.");

			if (m_Results == null)
				m_Results = new ArrayList();
			else
				m_Results.Clear();

			// The comments column is added before the fill because the query does not select it.
			if (m_ResultTable.Columns.IndexOf("comments") == -1)
				m_ResultTable.Columns.Add("comments");

			string sql = String.Format("SELECT DISTINCT i.enterprise_id, i.practice_id, cast(i.unique_obr_num as varchar(36)) as unique_obr_num, i.obx_seq_num, i.obs_id, i.obs_sub_id, i.observ_value, i.person_id, i.units, i.ref_range, i.abnorm_flags, i.observ_result_stat, i.obs_date_time, i.signed_off_ind, i.result_desc, i.created_by, i.create_timestamp, i.modified_by, i.modify_timestamp, i.result_seq_num, i.comment_ind FROM lab_results_obx i WHERE i.unique_obr_num = '{0}' AND (i.delete_ind <> 'Y' OR i.delete_ind is NULL) {1}",
				SqlText(guid), "ORDER BY i.obx_seq_num");

			DBDriver db = Globals.Instance.DBConnection;
			DBCommand cmd = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql);

			m_ResultTable.Clear();
			m_ResultTable.TableName = "lab_results_obx";

			using (DbDataAdapter adapter = (DbDataAdapter)db.CreateDataAdapter())
			{
				((IDbDataAdapter)adapter).SelectCommand = (IDbCommand)cmd.Command;
				adapter.Fill(m_ResultTable);

				foreach (DataRow row in m_ResultTable.Rows)
				{
					LabResult result = LabResult.ImportResult(this, row);
					m_Results.Add(result);
				}
			}

			// The key on OBR number and OBX sequence is set after the fill, once both columns
			// exist.
			m_ResultTable.PrimaryKey = new DataColumn[]
			{
				m_ResultTable.Columns["unique_obr_num"],
				m_ResultTable.Columns["obx_seq_num"]
			};
		}
		#endregion
	}
}
