/*
 * Writes the panel to the database. SavePanel dispatches on the row's DataRowState to InsertPanel,
 * UpdatePanel or RemovePanel, rewrites the OBR-level comment rows, saves each result and then
 * accepts the row's changes; UndoUpdates instead rejects pending changes on the results and the
 * row. CommitPanel runs UpdatePermanent, which restamps lab_results_obr_p, lab_results_obr2_p,
 * lab_results_obx and lab_results_comm with ids from lab_nor and from the panel. It then runs
 * UpdateTemp, which records a status on the lab_nor order. All commands share the connection and
 * transaction held by Globals.Instance. CommitPanel and RemovePanel open and finish a transaction
 * only when none is active.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public partial class LabPanel
	{
		/// <summary>
		/// Saves the panel to a temporary storage locating while updates to the panel is ongoing.
		/// </summary>
		/// <returns></returns>
		public DataRowState SavePanel()
		{
			// The state is captured first because AcceptChanges at the end resets it to Unchanged.
			// The comment handling and the return value both depend on the state the call began
			// with.
			DataRowState oldRS = m_PanelRow.RowState;
			bool rslt = false;

			try
			{
				// A Detached row matches no case, so rslt stays false, nothing is written and
				// Detached is returned.
				switch (m_PanelRow.RowState)
				{
					case DataRowState.Added:
						rslt = this.InsertPanel();
						break;
					case DataRowState.Deleted:
						rslt = this.RemovePanel();
						break;
					case DataRowState.Modified:
						rslt = this.UpdatePanel();
						break;
					case DataRowState.Unchanged:
						rslt = true;
						break;
				}

				if (rslt)
				{
					// Comments are rewritten only when something changed. Old rows are deleted
					// first, then new ones are inserted from COMMENTS, unless the panel itself was
					// deleted.
					if (oldRS != DataRowState.Unchanged)
					{
						DeleteComments();

						if (oldRS != DataRowState.Deleted)
							InsertComments();
					}

					int i;

					// Renumbering with reuse gives the surviving results 1, 2, 3 in list order,
					// with no gaps left by deleted ones, before each is saved.
					this.AssignRsltSeqNum(true);

					for (i = 0; i < this.Results; i++)
					{
						LabResult ls;
						DataRowState s;

						ls = (LabResult)m_Results[i];
						s = ls.SaveResult();

						// Results whose save reports Deleted or Detached are dropped from the
						// list. The i-- keeps the loop on the element that shifts into the freed
						// index.
						if (s == DataRowState.Deleted || s == System.Data.DataRowState.Detached)
						{
							m_Results.RemoveAt(i--);
						}
					}

					m_PanelRow.AcceptChanges();
				}
			}
			catch (Exception e)
			{
				// Any failure rolls back the shared Globals transaction, whoever opened it, before
				// the exception is rethrown.
				Globals.Instance.Rollback();
				throw e;
			}

			// Returns the state from before the save, for example Added after a first insert, so
			// callers can tell which kind of write happened.
			return oldRS;
		}

		/// <summary>
		/// Commits the panel to permanent locations.
		/// </summary>
		/// <returns></returns>
		public bool CommitPanel()
		{
			// Whether a transaction already existed decides who finishes it. With none, this
			// method begins, commits or rolls back its own; otherwise the caller's transaction is
			// left open.
			IDbTransaction trans = null;

			try
			{
				trans = Globals.Instance.Transaction;

				if (trans == null)
					Globals.Instance.BeginTransaction();

				// UpdatePermanent runs before UpdateTemp. If either one throws, the commit stops
				// before the event is raised.
				UpdatePermanent();
				UpdateTemp();

				// Subscribers are told after both updates succeed but before this method's own
				// commit, and the event carries PanelAction.Deleted.
				if (PanelCommited != null)
					PanelCommited(this, new LabPanelEventArgs(this, LabPanelEventArgs.PanelAction.Deleted));

				if (trans == null)
					Globals.Instance.Commit();

				return true;
			}
			catch (Exception e)
			{
				if (trans == null)
					Globals.Instance.Rollback();
				throw e;
			}
		}

		#region UndoUpdates
		/// <summary>
		/// Remove updates done by a temporary save operation, and restore original data.
		/// </summary>
		public DataRowState UndoUpdates()
		{
			// Calls UndoUpdates on each result. Results reporting Added existed only in memory, so
			// they are removed from the list, with i-- making up for the shift.
			DataRowState ret = DataRowState.Unchanged;

			for (int i = 0; i < Results; i++)
			{
				LabResult l = (LabResult)m_Results[i];

				ret = l.UndoUpdates();

				if (ret == DataRowState.Added)
				{
					m_Results.RemoveAt(i--);
				}
			}

			// The row's state is read before RejectChanges. RejectChanges restores a Modified or
			// Deleted row to its original values and detaches an Added row.
			ret = m_PanelRow.RowState;
			m_PanelRow.RejectChanges();
			return ret;
		}
		#endregion

		/// <summary>
		/// Wraps a row as an editable panel with a fresh GUID-based OBR number and the logged-on
		/// user's enterprise and practice. Unlike ImportPanel, it reads no comments. A null row
		/// returns null.
		/// </summary>
		internal static LabPanel NewPanel(DataRow panelRow)
		{
			LabPanel al = null;

			if (panelRow != null)
			{
				al = new LabPanel();
				al.m_PanelRow = panelRow;
				al.m_bReadOnly = false;

				NGValue gv;

				gv = new SmartValue(Guid.NewGuid());
				al["OBR_NUM"] = gv.GetGuid();

				al["ENTERPRISE_ID"] = Globals.Instance.LogonUser.EnterpriseID;
				al["PRACTICE_ID"] = Globals.Instance.LogonUser.PracticeID;
			}

			return al;
		}

		/// <summary>
		/// Deletes all the comments associated with this panel.
		/// </summary>
		private void DeleteComments()
		{
			// Removes only the OBR-level comment rows for this OBR number, inside the current
			// transaction. Comment rows with any other prev_seg_id stay.
			DBDriver dbd = Globals.Instance.DBConnection;
			DBCommand cmd = dbd.CreateCommand();

			string iSql = string.Format("Delete FROM Lab_Results_Comm WHERE unique_obr_num = '{0}' AND prev_seg_id = 'OBR'",
						   SqlText(this["OBR_NUM"]));

			cmd.CommandText = iSql;

			cmd.Connection = Globals.Instance.DBConnection.GetConnection();
			cmd.Transaction = Globals.Instance.Transaction;

			cmd.ExecuteNonQuery();
		}

		private void InsertComments()
		{
			// Empty or null comment text inserts nothing. Since SavePanel has already deleted the
			// old rows, the panel is left with no comments.
			string cmt = this["COMMENTS"];

			if (string.IsNullOrEmpty(cmt))
				return;

			// Text is stored in blocks of at most 200 characters, the same size given to the
			// comment_text parameter.
			const int MAX = 200;

			string n = "";
			string iSql;
			DBDriver dbd = Globals.Instance.DBConnection;
			String[] pNames = new String[] { "sequence", "comment1", "comm_num" };

			DateTime now;
			DBCommand cmd;
			IDbDataParameter seqP, textP, commnumP;

			now = DBUtilities.GetServerTime();
			n = now.ToString(Globals.DB_DATE_FORMAT);

			// Panel-wide values are formatted in once as SqlText-escaped literals, with user ids
			// unquoted and both timestamps set to the same server time. The doubled braces come
			// out as {0}, {1} and {2}, the slots for the three per-block parameters.
			iSql = string.Format("INSERT INTO Lab_Results_Comm (enterprise_id, practice_id, test_order_num, person_id, unique_pat_num, unique_obr_num, provider_id, delete_ind, created_by, modified_by, create_timestamp, modify_timestamp, " +
				 "comment_seq_num, comment_text, unique_comm_num, prev_seg_id) VALUES ('{0}', '{1}', '{2}', '{3}', '{4}', '{5}', '{6}', 'N', {7}, {8}, '{9}', '{10}', " +
				 "{{0}}, {{1}}, {{2}}, 'OBR')",
						   SqlText(this["ENTERPRISE_ID"]), SqlText(this["PRACTICE_ID"]), SqlText(this["ORDER_NUM"]), SqlText(this["PERSON_ID"]), SqlText(this["UNIQUE_PAT_NUM"]),
						   SqlText(this["OBR_NUM"]), SqlText(this["ORDER_PROVIDER_ID"]), Globals.Instance.LogonUser.UserID, Globals.Instance.LogonUser.UserID,
						   n, n);

			dbd = Globals.Instance.DBConnection;

			cmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction, iSql, pNames);

			seqP = cmd.CreateParameter(pNames[0], DBCommand.DbDataTypes.Integer);
			seqP.SourceColumn = "comment_seq_num";

			cmd.Parameters.Add(seqP);

			textP = cmd.CreateParameter(pNames[1], DBCommand.DbDataTypes.String, MAX);
			textP.SourceColumn = "comment_text";

			cmd.Parameters.Add(textP);

			commnumP = cmd.CreateParameter(pNames[2], DBCommand.DbDataTypes.String);
			commnumP.SourceColumn = "unique_comm_num";

			cmd.Parameters.Add(commnumP);

			string block;
			int i = 1;
			int st = 0;
			// For 450 characters, blocks [0,200), [200,400) and [400,450) are inserted with
			// comment_seq_num 1, 2 and 3. Then st reaches 450 and the break ends the loop; the
			// while test alone stays true for non-empty text.
			int ln = cmt.Length > MAX ? MAX : cmt.Length;

			while (cmt.Length > 0)
			{
				if (st >= cmt.Length)
					break;

				block = cmt.Substring(st, ln);
				seqP.Value = i++;

				textP.Value = block;

				// Each block gets its own new GUID-based unique_comm_num.
				commnumP.Value = ((NGValue)new SmartValue(Guid.NewGuid())).GetGuid();

				cmd.ExecuteNonQuery();

				st += block.Length;
				ln = (cmt.Length - st) > MAX ? MAX : (cmt.Length - st);
			}
		}

		internal bool RemovePanel()
		{
			// Added or Detached rows need no database delete here, so success is reported at once.
			if (m_PanelRow.RowState == DataRowState.Added)
				return true;

			if (m_PanelRow.RowState == DataRowState.Detached)
				return true;

			bool ret = false;
			IDbTransaction trans = Globals.Instance.Transaction;

			try
			{
				// Only when no transaction is active does this method open one and, in finally,
				// commit or roll it back.
				if (trans == null)
					Globals.Instance.BeginTransaction();

				// The OBR number is converted through SmartValue.GetGuid once and bound as a
				// 36-character string parameter on each of the four deletes.
				string guid = ((NGValue)new SmartValue(this["OBR_NUM"])).GetGuid();
				DBDriver db = Globals.Instance.DBConnection;

				DBCommand cmd;

				// Rows are deleted in this order: results in lab_results_obx, then
				// lab_results_obr2_i, then lab_results_obr_i, then Lab_Results_Comm rows of every
				// prev_seg_id.
				cmd = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "DELETE FROM lab_results_obx WHERE unique_obr_num={0}", "obr_num");

				IDbDataParameter prm = cmd.CreateParameter("obr_num", DBCommand.DbDataTypes.String, 36);
				prm.Value = guid;

				cmd.Parameters.Add(prm);

				cmd.ExecuteNonQuery();

				DBCommand cmd2;

				cmd2 = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "DELETE FROM lab_results_obr2_i WHERE unique_obr_num = {0}", "obr_num");

				prm = cmd2.CreateParameter("obr_num", DBCommand.DbDataTypes.String, 36);
				prm.Value = guid;

				cmd2.Parameters.Add(prm);

				cmd2.ExecuteNonQuery();

				DBCommand cmd3;

				cmd3 = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "DELETE FROM lab_results_obr_i WHERE unique_obr_num={0}", "obr_num");

				prm = cmd3.CreateParameter("obr_num", DBCommand.DbDataTypes.String, 36);
				prm.Value = guid;

				cmd3.Parameters.Add(prm);

				// Success depends only on the lab_results_obr_i delete touching at least one row,
				// and only then are the in-memory results cleared. If it touches none, ret stays
				// false, and a transaction this method opened is rolled back, undoing the earlier
				// deletes.
				if (cmd3.ExecuteNonQuery() > 0)
				{
					m_ResultTable.Clear();
					m_Results.Clear();
					ret = true;
				}

				DBCommand cmd4;

				cmd4 = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "Delete FROM Lab_Results_Comm WHERE unique_obr_num={0}", "obr_num");

				prm = cmd4.CreateParameter("obr_num", DBCommand.DbDataTypes.String, 36);
				prm.Value = guid;

				cmd4.Parameters.Add(prm);

				cmd4.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				if (trans == null)
				{
					if (ret)
						Globals.Instance.Commit();
					else
						Globals.Instance.Rollback();
				}
			}

			return ret;
		}

		/// <summary>
		/// Removes the underlying DataRow from parent data row table.
		/// </summary>
		internal void DeletePanel()
		{
			// Flags every result as deleted, then calls Delete on the row. An Added row is
			// detached outright. Any other row becomes Deleted, so the next SavePanel routes it to
			// RemovePanel.
			for (int i = 0; i < this.Results; i++)
			{
				LabResult l = (LabResult)m_Results[i];

				l.DeleteResult();
			}

			m_PanelRow.Delete();
		}

		#region Assign Sequence Numbers
		/// <summary>
		/// Numbers non-deleted results from 1 in list order while holding the list's SyncRoot lock.
		/// With results A, B(deleted) and C, reuse false gives A=1 and C=3, keeping B's slot; reuse
		/// true gives A=1 and C=2.
		/// </summary>
		private void AssignRsltSeqNum(bool reuse)
		{
			int seq;
			LabResult lr;

			lock (m_Results.SyncRoot)
			{
				seq = 1;

				foreach (object o in m_Results)
				{
					lr = (LabResult)o;

					if (!lr.IsDeleted)
					{
						lr["SEQ_NUM"] = Convert.ToString(seq++);
					}
					else if (!reuse)
					{
						seq++;
					}
				}
			}
		}
		#endregion

		#region Update to permanent locations
		private void UpdatePermanent()
		{
			IDataReader r = null;
			DBCommand cmd;
			string enterprise_id="";
			string practice_id="";

			DBDriver dbd = Globals.Instance.DBConnection;
			try
			{
				string sql;
				
				// Enterprise and practice are looked up on the lab_nor order. With no matching
				// row, both stay empty strings and are written as such below.
				sql = string.Format("SELECT enterprise_id, practice_id FROM lab_nor WHERE order_num='{0}'", SqlText(m_PanelRow["ngn_order_num"]));
											
				cmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql);

				r = cmd.ExecuteReader();

				// Only the first row is used, and GetString requires both columns to hold non-null
				// text.
				if (r.Read())
				{
					enterprise_id = r.GetString(0);
					practice_id = r.GetString(1);
				}
			}
			finally
			{
				if (r != null)
				{
					r.Close();
				}
			}

			#region Update lab_results_obr_p
			ServerDateTime reference = new ServerDateTime();
			string now, sql2;
			List<SmartParam> parms = new List<SmartParam>();
			DateTime mNow;

			mNow = DBUtilities.GetServerTime();
			now = mNow.ToString(Globals.DB_DATE_FORMAT);

			// One server time feeds all four timestamps. created_by and create_timestamp are
			// overwritten along with the modified values, and delete_ind is forced to 'N'.
			sql2 = "UPDATE lab_results_obr_p SET " +
				   "ngn_order_num = @ngOrderNum, person_id = @personId, enterprise_id = @enterpriseId, practice_id = @practiceId, delete_ind = 'N', " +
				   "created_by = @userId, modified_by= @userId2, create_timestamp = @now, modify_timestamp = @now2, ord_phys_code = @orderPhysCode, " +
				   "location_id = @location, create_timestamp_tz = @reference, " +
				   "modify_timestamp_tz = @reference2 " +
				   "WHERE unique_obr_num = @uniqueObrNum";

			parms.Add(new SmartParam("@ngOrderNum", m_PanelRow["ngn_order_num"]));
			parms.Add(new SmartParam("@personId", m_PanelRow["PERSON_ID"]));
			parms.Add(new SmartParam("@enterpriseId", enterprise_id));
			parms.Add(new SmartParam("@practiceId", practice_id));
			parms.Add(new SmartParam("@userId", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			parms.Add(new SmartParam("@userId2", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			parms.Add(new SmartParam("@now", now));
			parms.Add(new SmartParam("@now2", now));
			parms.Add(new SmartParam("@orderPhysCode", m_PanelRow["ord_phys_code"]));

			parms.Add(new SmartParam("@reference", reference.ReferenceId));
			parms.Add(new SmartParam("@reference2", reference.ReferenceId));
			parms.Add(new SmartParam("@uniqueObrNum", m_PanelRow["unique_obr_num"]));

			// An empty or DBNull location_id is sent as NULL; Convert.ToString turns DBNull into
			// an empty string for this check.
			string locId = Convert.ToString(m_PanelRow["location_id"]);

			if (string.IsNullOrEmpty(locId))
			{
				parms.Add(new SmartParam("@location", DBNull.Value));
			}
			else
			{
				parms.Add(new SmartParam("@location", locId));
			}

			using (DatabaseClient dbc = dbd.DatabaseClient)
			{
				int idr = dbc.ExecuteNonQuery(sql2, parms.ToArray());
				
				// =0 failure, =1 success. Something is wrong if not.
				if (idr == 0)
				{
					throw new ApplicationException("102: Internal database update error.");
				}
			}
			#endregion

			#region Update lab_results_obr2_p
			// The parameter list is rebuilt for lab_results_obr2_p. If no row matches, code 103 is
			// thrown.
			parms.Clear();

			sql2 = "UPDATE lab_results_obr2_p " +
				   " SET person_id = @personId, " +
				   "enterprise_id = @enterpriseId, " +
				   "practice_id = @practiceId, " +
				   "created_by = @userId, modified_by = @userId2, create_timestamp = @now, modify_timestamp = @now2 " +
				   "WHERE unique_obr_num = @obrNum";

			parms.Add(new SmartParam("@personId", m_PanelRow["PERSON_ID"]));
			parms.Add(new SmartParam("@enterpriseId", enterprise_id));
			parms.Add(new SmartParam("@practiceId", practice_id));
			parms.Add(new SmartParam("@userId", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			parms.Add(new SmartParam("@userId2", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			parms.Add(new SmartParam("@now", now));
			parms.Add(new SmartParam("@now2", now));
			parms.Add(new SmartParam("@obrNum", m_PanelRow["unique_obr_num"]));

			using (DatabaseClient dbc = dbd.DatabaseClient)
			{
				int idr = dbc.ExecuteNonQuery(sql2, parms.ToArray());

				if (idr == 0)
				{
					throw new ApplicationException("103: Internal database update error.");
				}
			}
			#endregion

			#region Update lab_results_obx
			// Copies the panel's ids onto each in-memory result before the bulk UPDATE, so the
			// cached rows match what is written.
			for (int i = 0; i < Results; i++)
			{
				LabResult lr;

				lr = (LabResult)m_Results[i];
				lr["ENTERPRISE_ID"] = this["ENTERPRISE_ID"];
				lr["PRACTICE_ID"] = this["PRACTICE_ID"];
				lr["PERSON_ID"] = this["PERSON_ID"];
			}

			string sql3;

			sql3 = "UPDATE lab_results_obx SET enterprise_id={0}, practice_id={1}, person_id={2} WHERE unique_obr_num={3}";

			// Updates all result rows of the OBR in one statement, and the parameter named seq_num
			// carries the unique OBR number. Enterprise and practice here come from the panel row,
			// not from the lab_nor lookup.
			cmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction,
							   sql3, "enterprise", "practice", "person", "seq_num");

			IDbDataParameter prm = cmd.CreateParameter("enterprise", DBCommand.DbDataTypes.Char);
			prm.Value = m_PanelRow["ENTERPRISE_ID"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("practice", DBCommand.DbDataTypes.Char);
			prm.Value = m_PanelRow["PRACTICE_ID"];
			cmd.Parameters.Add(prm);
			
			prm = cmd.CreateParameter("person", DBCommand.DbDataTypes.String, 36);
			prm.Value = this["PERSON_ID"];
			cmd.Parameters.Add(prm);
			
			prm = cmd.CreateParameter("seq_num", DBCommand.DbDataTypes.String, 36);
			prm.Value = m_PanelRow["UNIQUE_OBR_NUM"].ToString();
			cmd.Parameters.Add(prm);

			cmd.ExecuteNonQuery();

			// Accepting changes leaves the cached result rows with no pending edits from the id
			// copy above.
			m_ResultTable.AcceptChanges();
			#endregion

			#region Update lab_result_comm
			string sql4;
			

			// Comment rows are matched by OBR number or by patient number, so rows sharing the
			// patient number but not the OBR number are restamped too.
			sql4 = "UPDATE lab_results_comm SET enterprise_id={0}, practice_id={1}, person_id={2}, test_order_num={3} " +
				   "WHERE unique_obr_num={4} OR unique_pat_num={5}";

			cmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction,
				   sql4, "enterprise", "practice", "person", "test", "obr_num", "pat_num");

			prm = cmd.CreateParameter("enterprise", DBCommand.DbDataTypes.Char);
			prm.Value = m_PanelRow["ENTERPRISE_ID"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("practice", DBCommand.DbDataTypes.Char);
			prm.Value = m_PanelRow["PRACTICE_ID"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("person", DBCommand.DbDataTypes.String, 36);
			prm.Value = this["PERSON_ID"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("test", DBCommand.DbDataTypes.String, 36);
			prm.Value = this["ORDER_NUM"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("obr_num", DBCommand.DbDataTypes.String, 36);
			prm.Value = m_PanelRow["UNIQUE_OBR_NUM"].ToString();
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("pat_num", DBCommand.DbDataTypes.String, 36);
			prm.Value = m_PanelRow["UNIQUE_PAT_NUM"];
			cmd.Parameters.Add(prm);

			cmd.ExecuteNonQuery();
			#endregion
		}
		#endregion Update to permanent locations

		/// <summary>
		/// Update the temporary order with a final status.
		/// </summary>
		private void UpdateTemp()
		{
			int userId = Convert.ToInt32(Globals.Instance.LogonUser.UserID);

			#region status
			string NGN_Status = "Unknown";
			string orderStat;
			orderStat = Convert.IsDBNull(m_PanelRow["order_result_stat"]) ? "" : Convert.ToString(m_PanelRow["order_result_stat"]);

			if (orderStat.Length > 0)
			{
				// Only the first character of order_result_stat selects the text: "F" gives Final,
				// and both 'P' and 'R' give Preliminary. An empty or unlisted value stays Unknown.
				switch (orderStat[0])
				{
					case 'F':
						NGN_Status = "Final";
						break;
					case 'P':
						NGN_Status = "Preliminary";
						break;
					case 'R':
						NGN_Status = "Preliminary";
						break;
					case 'M':
						NGN_Status = "Partial";
						break;
					case 'I':
						NGN_Status = "Pending/Incomplete";
						break;
					case 'S':
						NGN_Status = "Pending/Incomplete";
						break;
					case 'C':
						NGN_Status = "Correction to earlier transmission";
						break;
					case 'O':
						NGN_Status = "Incomplete - Order Received, No Specimen";
						break;
					case 'D':
						NGN_Status = "Cancelled by Practice";
						break;
					case 'X':
						NGN_Status = "Cancelled by Lab";
						break;
					default:
						NGN_Status = "Unknown";
						break;

				}
			}
			#endregion

			ServerDateTime reference = new ServerDateTime();
			int server = reference.ReferenceId;

			DBDriver dbd = Globals.Instance.DBConnection;
			string lNum = Convert.ToString(m_PanelRow["ngn_order_num"]);

			string sql2 = "UPDATE lab_nor " +
										  "set test_status = '{0}', ngn_status = 'Assigned', modified_by = {1}, modify_timestamp = '{2}', " +
										  "modify_timestamp_tz = {3} " +
										  "WHERE order_num = '{4}'";

			// ngn_status is always set to 'Assigned'. Only the order number passes through
			// SqlText; the other values are formatted in directly.
			string sql = string.Format(sql2,
									   NGN_Status,
									   userId,
									   DBUtilities.GetServerTime().ToString(Globals.DB_DATE_FORMAT),
									   server,
									   SqlText(lNum));

			DBCommand cmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql);

			// An order number that matches no lab_nor row throws, which makes CommitPanel roll
			// back a transaction it opened.
			if (cmd.ExecuteNonQuery() == 0)
			{
				throw new ApplicationException("200: Internal database update error.");
			}
		}

		/// <summary>
		/// Saves a panel to the temporay storage location.
		/// </summary>
		/// <returns></returns>
		private bool UpdatePanel()
		{
			string sql;

			ServerDateTime reference = new ServerDateTime();

			DBDriver dbd = Globals.Instance.DBConnection;

			string now;
			DBCommand cmd;
			IDbDataParameter prm;
			string val;
			DateTime mNow;

			mNow = DBUtilities.GetServerTime();
			now = mNow.ToString(Globals.DB_DATE_FORMAT);

			// Single-brace slots are filled now by String.Format with escaped literals or numbers.
			// The doubled braces become {0} to {4}, the slots for the five bound parameters named
			// in CreateCommand.
			sql = "UPDATE lab_results_obr_p SET " +
				  "person_id = {{0}}, " +
				  "req_accession = '{0}', " +
				  "prod_accession = '{1}', " +
				  "unique_pat_num = '{2}', " +
				  "obs_batt_id = {{1}}, " +
				  "ord_phys_code = '{3}', " +
					"coll_date_time = {{2}}, " +
				    "test_desc = {{3}}, " +
				  "modified_by = {4}, " +
				  "modify_timestamp = '{5}', " +
				  "coll_date_time_tz = {6}, " +
				  "modify_timestamp_tz = {7}, " +
				  "order_result_stat = {{4}} " +
				  "WHERE unique_obr_num ='{8}'";

			object[] vals = new object[9];

			vals[0] = SqlText(m_PanelRow["REQ_ACCESSION"]);
			vals[1] = SqlText(m_PanelRow["PROD_ACCESSION"]);
			vals[2] = SqlText(m_PanelRow["UNIQUE_PAT_NUM"]);
			vals[3] = SqlText(m_PanelRow["ORD_PHYS_CODE"]);
			vals[4] = Convert.ToInt32(Globals.Instance.LogonUser.UserID);
			vals[5] = now;
			vals[6] = reference.ReferenceId;
			vals[7] = reference.ReferenceId;
			vals[8] = SqlText(m_PanelRow["UNIQUE_OBR_NUM"]);

			sql = String.Format(sql, vals);

			cmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql, "person_id", "battery_id", "coll_time", "test_desc", 
								"order_result_stat");

			val = this["PERSON_ID"];
			prm = cmd.CreateParameter("person_id", DBCommand.DbDataTypes.String);

			// PERSON_ID is bound only when it has exactly 36 characters, the length of
			// Guid.ToString(). Anything else, including empty text, is sent as NULL.
			if (val.Length != 36)
			{
				prm.Value = DBNull.Value;
			}
			else
			{
				prm.Value = val;
			}
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("battery_id", DBCommand.DbDataTypes.String);
			prm.Value = m_PanelRow["OBS_BATT_ID"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("coll_time", DBCommand.DbDataTypes.DateTimeInt);
			prm.Value = m_PanelRow["COLL_DATE_TIME"];
			cmd.Parameters.Add(prm);

			// TEST DESCRIPTION
			prm = cmd.CreateParameter("test_desc", DBCommand.DbDataTypes.String);
			prm.Value = m_PanelRow["TEST_DESC"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("order_result_stat", DBCommand.DbDataTypes.String);
			prm.Value = m_PanelRow["ORDER_RESULT_STAT"];
			cmd.Parameters.Add(prm);

			// If no lab_results_obr_p row matches, false is returned before the patient update
			// runs, and SavePanel then skips comments and results.
			if (cmd.ExecuteNonQuery() == 0)
			{
				return false;
			}

			// The second update targets lab_results_p by unique_pat_num. It writes PERSON_NBR into
			// requestor_id and SSN into alt_patient_id.
			sql = "UPDATE lab_results_p SET " +
				  "person_id = {{0}}, " +
				  "requestor_id = '{0}', " +
				  "alt_patient_id = '{1}', " +
				  "last_name = {{1}}, " +
				  "first_name = {{2}}, " +
				  "middle_name = {{3}}, " +
				  "birthday = '{2}', " +
				  "sex = '{3}', " +
				  "home_phone = '{4}', " +
				  "att_phys_code = '{5}', " +
				  "modified_by = {6}, " +
				  "modify_timestamp = '{7}', " +
				  "external_system_id = '{8}' " +
				  "WHERE unique_pat_num = '{9}'";

			vals = new object[10];

			vals[0] = SqlText(m_PanelRow["PERSON_NBR"]);
			vals[1] = SqlText(m_PanelRow["SSN"]);
			vals[2] = SqlText(m_PanelRow["BIRTHDAY"]);
			vals[3] = SqlText(m_PanelRow["SEX"]);
			vals[4] = SqlText(m_PanelRow["HOME_PHONE"]);
			vals[5] = SqlText(m_PanelRow["ATT_PHYS_CODE"]);
			vals[6] = Convert.ToInt32(Globals.Instance.LogonUser.UserID);
			vals[7] = now;
			// Convert.ToInt32 requires EXTERNAL_SYSTEM_ID to hold a number; DBNull throws
			// InvalidCastException here.
			vals[8] = Convert.ToInt32(m_PanelRow["EXTERNAL_SYSTEM_ID"]);
			vals[9] = SqlText(m_PanelRow["UNIQUE_PAT_NUM"]);

			sql = String.Format(sql, vals);

			cmd = dbd.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql, "person_id", "last_name", "first_name", "middle_name");

			val = this["PERSON_ID"];
			prm = cmd.CreateParameter("person_id", DBCommand.DbDataTypes.String);

			if (val.Length != 36)
				prm.Value = DBNull.Value;
			else
				prm.Value = val;

			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("last_name", DBCommand.DbDataTypes.String);
			prm.Value = m_PanelRow["LAST_NAME"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("first_name", DBCommand.DbDataTypes.String);
			prm.Value = m_PanelRow["FIRST_NAME"];
			cmd.Parameters.Add(prm);

			prm = cmd.CreateParameter("middle_name", DBCommand.DbDataTypes.String);
			prm.Value = m_PanelRow["MIDDLE_NAME"];
			cmd.Parameters.Add(prm);

			if (cmd.ExecuteNonQuery() == 0)
				return false;

			return true;
		}

		/// <summary>
		/// Inserts a panel to the temporary storage location.
		/// </summary>
		/// <returns></returns>
		private bool InsertPanel()
		{
			string sql;
			ServerDateTime reference = new ServerDateTime();
			DBDriver dbd = Globals.Instance.DBConnection;
			string now, rdt, sdt;
			int zone;
			DateTime mNow;

			mNow = DBUtilities.GetServerTime();
			now = mNow.ToString(Globals.DB_DATE_FORMAT);

			// The request and specimen-received times are reparsed from the row's text into
			// Globals.DB_DATE_FORMAT. An empty column stays an empty string, and unparsable text
			// makes DateTime.Parse throw.
			rdt = Convert.ToString(m_PanelRow["REQ_DATE_TIME"]);

			if (rdt.Length > 0)
			{
				DateTime req = DateTime.Parse(rdt);

				rdt = req.ToString(Globals.DB_DATE_FORMAT);
			}

			// set the specimen received date
			sdt = Convert.ToString(m_PanelRow["SPEC_RCV_DATE_TIME"]);

			if (sdt.Length > 0)
			{
				sdt = DateTime.Parse(sdt).ToString(Globals.DB_DATE_FORMAT);
			}

			zone = reference.ReferenceId;

			NGValue gv = new SmartValue(Guid.NewGuid());
			// A fresh unique_pat_num is generated on every insert, overwriting any value already
			// in the row. It links the lab_results_p row inserted below.
			m_PanelRow["UNIQUE_PAT_NUM"] = gv.GetGuid();

			string addSql = "INSERT INTO lab_results_obr_p (enterprise_id, practice_id, person_id, seg_id, unique_obr_num, unique_pat_num, req_accession, prod_accession, obs_batt_id, coll_date_time, " +
								  "ord_phys_code, test_desc, created_by, create_timestamp, modified_by, modify_timestamp, action_code, clinical_info, req_date_time, spec_rcv_date_time, " +
								  "coll_volume, coll_volume_units, spec_src_code1, spec_src_code1_txt, spec_add_code1_txt, location_id, coll_date_time_tz, create_timestamp_tz, modify_timestamp_tz, req_date_time_tz, " +
								  "spec_rcv_date_time_tz, order_result_stat) " +
								  "VALUES (@enterpriseId, @practiceId, @personId, 'OBR', @obrNum, @patNum, @reqAccession, @prodAccession, @battery_id, @coll_time, " +
								  "@ordPhysCode, @test_desc, @userId, @theNowTime, @userId2, @theNowTime2, @action_code, @clinical_info, @reqDateTime, @specReqDateTime, " +
					"@vol_qty, @vol_units, @spec_code, @spec_desc, @spec_additives, @location_id, @zone, @zone2, @zone3, @zone4, @zone5, @order_result_stat) ";

			#region Commands
			sql = addSql;

			List<SmartParam> pars = new List<SmartParam>();
			pars.Add(new SmartParam("@enterpriseId", m_PanelRow["ENTERPRISE_ID"]));
			pars.Add(new SmartParam("@practiceId", m_PanelRow["PRACTICE_ID"]));
			pars.Add(new SmartParam("@personId", m_PanelRow["PERSON_ID"]));
			pars.Add(new SmartParam("@obrNum", m_PanelRow["UNIQUE_OBR_NUM"]));
			pars.Add(new SmartParam("@patNum", m_PanelRow["UNIQUE_PAT_NUM"]));
			pars.Add(new SmartParam("@reqAccession", m_PanelRow["REQ_ACCESSION"]));
			pars.Add(new SmartParam("@prodAccession", m_PanelRow["PROD_ACCESSION"]));
			pars.Add(new SmartParam("@ordPhysCode", m_PanelRow["ORD_PHYS_CODE"]));

			pars.Add(new SmartParam("@userId", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			pars.Add(new SmartParam("@theNowTime", now));
			pars.Add(new SmartParam("@userId2", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));

			pars.Add(new SmartParam("@theNowTime2", now));

			pars.Add(new SmartParam("@reqDateTime", rdt));
			pars.Add(new SmartParam("@specReqDateTime", sdt));

			// The same server reference id fills all five *_tz columns.
			pars.Add(new SmartParam("@zone", zone));
			pars.Add(new SmartParam("@zone2", zone));
			pars.Add(new SmartParam("@zone3", zone));
			pars.Add(new SmartParam("@zone4", zone));
			pars.Add(new SmartParam("@zone5", zone));

			pars.Add(new SmartParam("@battery_id", m_PanelRow["OBS_BATT_ID"]));
			pars.Add(new SmartParam("@coll_time", m_PanelRow["COLL_DATE_TIME"]));
			pars.Add(new SmartParam("@test_desc", m_PanelRow["TEST_DESC"]));
			pars.Add(new SmartParam("@action_code", m_PanelRow["ACTION_CODE"]));
			pars.Add(new SmartParam("@clinical_info", m_PanelRow["CLINICAL_INFO"]));

			pars.Add(new SmartParam("@vol_qty", m_PanelRow["coll_volume"]));
			pars.Add(new SmartParam("@vol_units", m_PanelRow["coll_volume_units"]));
			pars.Add(new SmartParam("@spec_code", m_PanelRow["spec_src_code1"]));
			pars.Add(new SmartParam("@spec_desc", m_PanelRow["spec_src_code1_txt"]));
			pars.Add(new SmartParam("@spec_additives", m_PanelRow["spec_add_code1_txt"]));

			// Empty LOCATION_ID and ORDER_RESULT_STAT are sent as NULL. The other parameters pass
			// row values, including DBNull, straight through.
			if (string.IsNullOrEmpty(this["LOCATION_ID"]))
				pars.Add(new SmartParam("@location_id", DBNull.Value));
			else
				pars.Add(new SmartParam("@location_id", this["LOCATION_ID"]));

			if (string.IsNullOrEmpty(this["ORDER_RESULT_STAT"]))
				pars.Add(new SmartParam("@order_result_stat", DBNull.Value));
			else
				pars.Add(new SmartParam("@order_result_stat", this["ORDER_RESULT_STAT"]));

			using (DatabaseClient dbc = dbd.DatabaseClient)
			{
				// Each of the three inserts returns false as soon as it adds no row, and the later
				// inserts do not run.
				if (dbc.ExecuteNonQuery(sql, pars.ToArray()) == 0)
				{
					return false;
				}
			}
			#endregion

			pars.Clear();

			#region Patient SQL Query
			// requestor_id and producer_id both receive PERSON_NBR, alt_patient_id receives SSN
			// and att_phys_code receives ORD_PHYS_CODE.
			sql = new
				StringBuilder("INSERT INTO lab_results_p (enterprise_id, practice_id, person_id, seg_id, unique_pat_num, requestor_id, producer_id, " +
					"alt_patient_id, last_name, first_name, middle_name, birthday, sex, home_phone, " +
					"att_phys_code, external_system_id, created_by, create_timestamp, modified_by, modify_timestamp) " +
					"VALUES (@enterpriseId, @practiceId, @personId, 'P', @patNum, @personNumber, @personNumber2, " +
					"@ssn, @last_name, @first_name, @middle_name, @birthday, @sex, @phone, " +
					"@ordPhysCode, @extSysId, @userId, @nowTime, @userId2, @nowTime2) ").ToString();

			pars.Add(new SmartParam("@enterpriseId", m_PanelRow["ENTERPRISE_ID"]));
			pars.Add(new SmartParam("@practiceId", m_PanelRow["PRACTICE_ID"]));

			pars.Add(new SmartParam("@personId", m_PanelRow["PERSON_ID"]));
			pars.Add(new SmartParam("@patNum", m_PanelRow["UNIQUE_PAT_NUM"]));
			pars.Add(new SmartParam("@personNumber", m_PanelRow["PERSON_NBR"]));
			pars.Add(new SmartParam("@personNumber2", m_PanelRow["PERSON_NBR"]));

			pars.Add(new SmartParam("@ssn", m_PanelRow["SSN"]));
			pars.Add(new SmartParam("@birthday", m_PanelRow["BIRTHDAY"]));
			pars.Add(new SmartParam("@sex", m_PanelRow["SEX"]));
			pars.Add(new SmartParam("@phone", m_PanelRow["HOME_PHONE"]));
			pars.Add(new SmartParam("@ordPhysCode", m_PanelRow["ORD_PHYS_CODE"]));
			pars.Add(new SmartParam("@extSysId", Convert.ToInt32(m_PanelRow["EXTERNAL_SYSTEM_ID"])));
			pars.Add(new SmartParam("@userId", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			pars.Add(new SmartParam("@nowTime", now));
			pars.Add(new SmartParam("@userId2", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			pars.Add(new SmartParam("@nowTime2", now));
			pars.Add(new SmartParam("@last_name", m_PanelRow["LAST_NAME"]));
			pars.Add(new SmartParam("@first_name", m_PanelRow["FIRST_NAME"]));
			pars.Add(new SmartParam("@middle_name", m_PanelRow["MIDDLE_NAME"]));
			using (DatabaseClient dbc = dbd.DatabaseClient)
			{
				if (dbc.ExecuteNonQuery(sql, pars.ToArray()) == 0)
				{
					return false;
				}
			}
			#endregion

			pars.Clear();

			// Adds the matching lab_results_obr2_p row keyed by the same OBR number.
			// UpdatePermanent later throws code 103 if it finds no such row.
			sql = "INSERT INTO lab_results_obr2_p (" +
				  "enterprise_id, practice_id, person_id, unique_obr_num, " +
				  "created_by, create_timestamp, modified_by, modify_timestamp) " +
				  "VALUES (" +
				  "@enterpriseId, @practiceId, @personId, @obrNum, " +
				  "@userId, @now, @userId2, @now2 ) ";

			pars.Add(new SmartParam("@enterpriseId", m_PanelRow["ENTERPRISE_ID"]));
			pars.Add(new SmartParam("@practiceId", m_PanelRow["PRACTICE_ID"]));
			pars.Add(new SmartParam("@personId", m_PanelRow["PERSON_ID"]));
			pars.Add(new SmartParam("@obrNum", m_PanelRow["UNIQUE_OBR_NUM"]));
			pars.Add(new SmartParam("@userId", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			pars.Add(new SmartParam("@now", now));
			pars.Add(new SmartParam("@userId2", Convert.ToInt32(Globals.Instance.LogonUser.UserID)));
			pars.Add(new SmartParam("@now2", now));

			using (DatabaseClient dbc = dbd.DatabaseClient)
			{
				if (dbc.ExecuteNonQuery(sql, pars.ToArray()) == 0)
				{
					return false;
				}
			}

			return true;
		}
	}
}
