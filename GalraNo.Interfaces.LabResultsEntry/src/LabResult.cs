/*
 * Wraps one lab result row (a DataRow of lab_results_obx data) owned by a LabPanel, exposing its
 * columns through a string-keyed indexer and writing it and its comment rows to the database.
 * Instances are created only through NewResult for new rows or ImportResult for loaded rows; both
 * bind the owning panel and the row before anything else runs. SaveResult picks an insert, update
 * or delete command from the row's DataRowState, rewrites the Lab_Results_Comm comment rows, and
 * runs everything in the shared Globals transaction, opening and committing its own when none is
 * active. CommitResult later copies enterprise, practice and person ids from the panel onto the
 * saved result and its comments.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Text;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public class LabResult
	{
		/// <summary>
		/// Result sequence number used by GetResultSeqNum when the owner's test has no
		/// Lab_Results_Seq entry or no matching result description.
		/// </summary>
		private const string DEFAULT_SEQ_NUM = "65536";

		/// <summary>
		/// Private so that every instance comes from NewResult or ImportResult, which set m_Owner
		/// and m_ResultRow before any member reads them.
		/// </summary>
		private LabResult()
         {

         }

		/// <summary>
		/// A result with no row at all counts as detached, so callers can treat "never bound" and
		/// "removed from its table" alike.
		/// </summary>
		public bool IsDetached
		{
			get
			{
				if ( m_ResultRow == null )
					return true;
				if ( m_ResultRow.RowState != DataRowState.Detached )
					return false;
				return true;
			}
		}

        /// <summary>
        /// As with IsDetached, a missing row reports true.
        /// </summary>
        public bool IsDeleted
        {
            get
            {
                if (m_ResultRow == null)
                    return true;
                if (m_ResultRow.RowState != DataRowState.Deleted)
                    return false;
                return true;
            }
        }

		/// <summary>
		/// The only required field is the procedure (obs_id); an empty or DBNull value makes the
		/// result invalid and SaveResult then skips it unless it is being deleted.
		/// </summary>
		public bool IsValid
		{
			get
			{
				if ( m_ResultRow != null &&
					// required
					this["PROCEDURE"].Length > 0 )
				{
					return true;
				}
				return false;
			}
		}

		/// <summary>
		/// Read-only status comes from the owning panel; a result without an owner is always
		/// editable.
		/// </summary>
		public bool ReadOnly
		{
			get
			{
				if ( m_Owner == null )
					return false;
				return m_Owner.ReadOnly;
			}
		}

		/// <summary>
		/// Maps logical names such as "PROCEDURE" or "RESULT" to row columns such as obs_id or
		/// observ_value; unknown names throw in both directions.
		/// </summary>
		public string this[string prop]
		{
			get
			{
				// Reading needs a bound row; the setter below has no such guard.
				if ( m_ResultRow == null )
					throw new Exception( "No result is associated with this object." );

				string ret = "";

				switch ( prop )
				{
					case "PERSON_ID":
						// DBNull reads back as an empty string, so callers never see DBNull; the
						// direct string cast assumes the column holds text.
						ret = System.Convert.IsDBNull( m_ResultRow["person_id"] ) ? "" : ( string )m_ResultRow["person_id"];
						break;
					case "OBR_NUM":
						ret = System.Convert.IsDBNull( m_ResultRow["unique_obr_num"] ) ? "" : ( string )m_ResultRow["unique_obr_num"];
						break;
					case "UNITS":
						ret = System.Convert.IsDBNull( m_ResultRow["units"] ) ? "" : ( string )m_ResultRow["units"];
						break;
					case "PROCEDURE":
						ret = System.Convert.IsDBNull( m_ResultRow["obs_id"] ) ? "" : ( string )m_ResultRow["obs_id"];
						break;
					case "RANGE":
						ret = System.Convert.IsDBNull( m_ResultRow["ref_range"] ) ? "" : ( string )m_ResultRow["ref_range"];
						break;
					case "RESULT":
						ret = System.Convert.IsDBNull( m_ResultRow["observ_value"] ) ? "" : ( string )m_ResultRow["observ_value"];
						break;
					case "FLAGS":
						ret = System.Convert.IsDBNull( m_ResultRow["abnorm_flags"] ) ? "" : ( string )m_ResultRow["abnorm_flags"];
						break;
					case "OBS_DATE_TIME":
						// The date column is converted with Convert.ToString, so the text follows
						// the current culture's date format, and the setter parses it back the
						// same way.
						ret = System.Convert.IsDBNull( m_ResultRow["obs_date_time"] ) ? "" : System.Convert.ToString( m_ResultRow["obs_date_time"] );
						break;
					case "RSLT_DESC":
						ret = System.Convert.IsDBNull( m_ResultRow["result_desc"] ) ? "" : ( string )m_ResultRow["result_desc"];
						break;
					case "COMMENTS":
						ret = System.Convert.IsDBNull( m_ResultRow["comments"] ) ? "" : ( string )m_ResultRow["comments"];
						break;
					case "RSLT_SEQ_NUM":
						ret = System.Convert.IsDBNull( m_ResultRow["result_seq_num"] ) ? "" : ( string )m_ResultRow["result_seq_num"];
						break;
					case "SEQ_NUM":
						// obx_seq_num is read with ToString because it is not assumed to be a
						// string column.
						ret = System.Convert.IsDBNull( m_ResultRow["obx_seq_num"] ) ? "" : m_ResultRow["obx_seq_num"].ToString();
						break;
                    case "COMMENT_IND":
                        // No DBNull check is needed here because DBNull.Value.ToString() returns
                        // an empty string.
                        ret = m_ResultRow["comment_ind"].ToString();
                        break;
					default:
						// ENTERPRISE_ID and PRACTICE_ID land here on read, because they can only
						// be set.
						throw new Exception( string.Format( "{0} is unknown property.", prop ) );
				}
				return ret;
			}

			// Writes go straight into the DataRow, which marks it Modified if it was Unchanged;
			// only OBR_NUM and OBS_DATE_TIME validate or convert their input.
			set
			{
				switch ( prop )
				{
					// Accepted only by the setter; NewResult uses these to copy the owner's ids
					// into a new row.
					case "ENTERPRISE_ID":
						m_ResultRow["enterprise_id"] = System.Convert.ToString( value );
						break;
					case "PRACTICE_ID":
						m_ResultRow["practice_id"] = System.Convert.ToString( value );
						break;
					case "OBR_NUM":
						// Constructing a Guid throws FormatException for text that is not a GUID,
						// before the row is touched, so a bad OBR_NUM leaves the column unchanged.
						new Guid( System.Convert.ToString( value ) ); // test conversion
						m_ResultRow["unique_obr_num"] = value;
						break;
					case "PERSON_ID":
						m_ResultRow["person_id"] = value;
						break;
					case "UNITS":
						m_ResultRow["units"] = value;
						break;
					case "PROCEDURE":
						m_ResultRow["obs_id"] = value;
						break;
					case "RANGE":
						m_ResultRow["ref_range"] = value;
						break;
					case "RESULT":
						m_ResultRow["observ_value"] = value;
						break;
					case "FLAGS":
						m_ResultRow["abnorm_flags"] = value;
						break;
					case "OBS_DATE_TIME":
						// An empty string clears the date to DBNull; any other text must parse
						// with Convert.ToDateTime or the call throws.
						if ( value.Length > 0 )
							m_ResultRow["obs_date_time"] = System.Convert.ToDateTime( value );
						else 
							m_ResultRow["obs_date_time"] = System.DBNull.Value;
						break;
					case "RSLT_DESC":
						m_ResultRow["result_desc"] = value;
						break;
					case "COMMENTS":
						m_ResultRow["comments"] = value;
						break;
					case "RSLT_SEQ_NUM":
						m_ResultRow["result_seq_num"] = value;
						break;
					case "SEQ_NUM":
						m_ResultRow["obx_seq_num"] = value;
						break;
                    case "COMMENT_IND":
                        m_ResultRow["comment_ind"] = value;
                        break;
					default:
						throw new Exception( string.Format( "{0} is unknown property.", prop ) );
				}
			}
		}

		/// <summary>
		/// Returns the row state found on entry, so callers learn whether an insert, update or
		/// delete was attempted; on success the row is accepted and becomes Unchanged, or leaves
		/// the table if it was Deleted.
		/// </summary>
		public DataRowState SaveResult()
		{
			DataRowState state = m_ResultRow.RowState;

			// Detached rows have nothing to save, and invalid rows are skipped unless they are
			// being deleted, because a deleted row's fields cannot be read for validation.
			if ( state == DataRowState.Detached )
				return state;  // nothing to save
				// client wants to delete this , so we 'll let it thru validation
			else if ( state != DataRowState.Deleted && !IsValid )
					return state;

			bool needRollBack = false;
			using ( DbDataAdapter adapter = ( DbDataAdapter )Globals.Instance.DBConnection.CreateDataAdapter() )
			{
				IDbDataAdapter dataAdapter = adapter;
				try
				{
					needRollBack = false;
					// An internal transaction is opened only when no outer one exists, and
					// needRollBack records that this method owns it and must commit or roll it
					// back.
					if ( Globals.Instance.Transaction == null )
						needRollBack = Globals.Instance.BeginTransaction(); // internal transaction

					// see what's going on outside the dataset
					switch ( state )
					{
						case DataRowState.Added:
							// The result sequence number is refreshed on every insert and update,
							// since the result description that selects it may have changed.
							m_ResultRow["RESULT_SEQ_NUM"] = GetResultSeqNum();
							dataAdapter.InsertCommand = ( IDbCommand )GetInsertCommand().Command;
							break;

						case DataRowState.Modified:
							m_ResultRow["RESULT_SEQ_NUM"] = GetResultSeqNum();
							dataAdapter.UpdateCommand = ( IDbCommand )GetUpdateCommand().Command;
							break;

						case DataRowState.Deleted:
							dataAdapter.DeleteCommand = ( IDbCommand )GetDeleteCommand().Command;
							break;

						// Returning from inside the try still runs the finally block, which rolls
						// back the internal transaction opened above.
						case DataRowState.Unchanged:
							return state;

						case DataRowState.Detached:
							return state;
					}

					// handle comment change - just delete all current comments
					// then insert the new ones
					DeleteComments();    // just in case there was something
					// For a Deleted row DeleteComments has already returned without doing
					// anything, and writing COMMENTS or COMMENT_IND to a deleted row would throw.
					if (m_ResultRow.RowState != DataRowState.Deleted)
						InsertComments();

					// The adapter runs only the command set in the switch, filling its parameters
					// from the row through each parameter's SourceColumn.
					adapter.Update( new DataRow[] { m_ResultRow } );

					if ( needRollBack )
					{
						Globals.Instance.Commit();
					}
					// Cleared after the commit so the finally block does not roll back work that
					// has already been committed.
					needRollBack = false;

					// Brings the row to Unchanged so a repeat SaveResult or UndoUpdates sees no
					// pending edits.
					m_ResultRow.AcceptChanges();
				}
				finally
				{
					// needRollBack is still true only if an exception broke out before the commit,
					// so only transactions opened here are rolled back.
					if ( needRollBack )
						Globals.Instance.Rollback(); // in case of error happened to save result and panel in one transaction
				}
			}

			return state;
		}

        /// <summary>
        /// Saves first, then stamps the owner's enterprise, practice and person ids on the stored
        /// result and its comments through two separate updates.
        /// </summary>
        public void CommitResult()
        {
			SaveResult();

            // These values are what the commit command's SourceColumn parameters read from the
            // row.
            m_ResultRow["enterprise_id"] = m_Owner["enterprise_id"];
            m_ResultRow["practice_id"] = m_Owner["practice_id"];
            m_ResultRow["person_id"] = m_Owner["person_id"];

            using (DbDataAdapter adapter = (DbDataAdapter)Globals.Instance.DBConnection.CreateDataAdapter())
            {
                ((IDbDataAdapter)adapter).UpdateCommand = (IDbCommand)this.GetResultCommitCommand();
                adapter.Update(new DataRow[] { m_ResultRow });

                // The first adapter.Update accepts the row's changes and leaves it Unchanged, and
                // the adapter skips unchanged rows, so the row is marked Modified again for the
                // second update to run.
                m_ResultRow.SetModified();
                ((IDbDataAdapter)adapter).UpdateCommand = (IDbCommand)this.GetCommentsCommitCommand();
                adapter.Update(new DataRow[] { m_ResultRow });
            }
        }

		/// <summary>
		/// Returns the state before undoing; RejectChanges on an Added row removes it from its
		/// table, and on a Modified or Deleted row restores the original values.
		/// </summary>
		public DataRowState UndoUpdates()
		{
			DataRowState state = m_ResultRow.RowState;
			if ( state != DataRowState.Detached )
				m_ResultRow.RejectChanges();
			return state;
		}

		/// <summary>
		/// Binds a fresh row to its panel and copies in the panel's OBR number and ids; the OBR
		/// number goes through the indexer, so a panel number that is not a GUID makes this throw.
		/// </summary>
		internal static LabResult NewResult( LabPanel owner, DataRow rsltRow )
		{
			if ( owner == null )
				throw new Exception( "Panel must be provided." );
			if ( rsltRow == null )
				throw new Exception( "Source result row must be provided." );

			LabResult result = new LabResult();
			result.m_Owner = owner;
			result.m_ResultRow = rsltRow;

			// basic lab info
			result["OBR_NUM"] = owner["OBR_NUM"];
			result["ENTERPRISE_ID"] = owner["ENTERPRISE_ID"];
			result["PRACTICE_ID"] = owner["PRACTICE_ID"];

			return result;
		}

        /// <summary>
        /// Unlike NewResult, missing arguments give null instead of an exception, and the comment
        /// text is loaded from the database into the row.
        /// </summary>
        internal static LabResult ImportResult(LabPanel owner, DataRow rsltRow)
        {
            if (owner == null || rsltRow == null)
                return null; // skip for retrieving

            LabResult result = new LabResult();
            result.m_Owner = owner;
            result.m_ResultRow = rsltRow;

            // read comments
            result.ReadComments();

            return result;
        }

		/// <summary>
		/// Reassembles the result's comment text from its Lab_Results_Comm rows, matched on OBR
		/// number, the owner's patient number and this result's obx sequence number.
		/// </summary>
		internal void ReadComments()
		{
			object obrNum = this["OBR_NUM"];
			if ( System.Convert.IsDBNull( obrNum ) )
				throw new Exception( "This panel is in invalid state. It cannot be uniquly identified." );

			// The {0}..{2} placeholders are filled by DBCommand from the named inputs passed to
			// CreateCommand, in the same order.
			string sqlStr = "SELECT comment_text FROM Lab_Results_Comm " +
                                            "WHERE unique_obr_num = {0} AND unique_pat_num = {1} AND obx_seq_num = {2} ORDER BY comment_seq_num ASC";

			DBCommand query = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, Globals.Instance.Transaction, sqlStr, "obr_num", "pat_num", "seq_num" );
			AddParam( query, "obr_num", DBCommand.DbDataTypes.STRING, obrNum );
			AddParam( query, "pat_num", DBCommand.DbDataTypes.STRING, m_Owner["UNIQUE_PAT_NUM"] );
			AddParam( query, "seq_num", DBCommand.DbDataTypes.INTEGER, this["SEQ_NUM"] );

			IDataReader reader = query.ExecuteReader();
			try
			{
				StringBuilder text = new StringBuilder();
				while ( reader.Read() )
				{
					object obj = reader[0];
					if (obj != DBNull.Value)
						text.Append(obj.ToString());

				}
				// Pieces are joined in comment_seq_num order with no separator, reversing the
				// 200-character split done by InsertComments; writing COMMENTS changes the row, so
				// an Unchanged row becomes Modified.
				this["COMMENTS"] = text.ToString();
			}
			finally
			{
				reader.Close();
			}
		}

		/// <summary>
		/// Removes every OBX comment row for this result and marks the row as having no comments;
		/// SaveResult calls it before InsertComments so comments are always rewritten whole.
		/// </summary>
		public void DeleteComments()
		{
            // Deleted and detached rows are skipped, since the SEQ_NUM read and the COMMENT_IND
            // write below would fail on them.
            if (m_ResultRow.RowState == DataRowState.Deleted || m_ResultRow.RowState == DataRowState.Detached)
                return;

			DBCommand deleteComments = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, Globals.Instance.Transaction,
														"Delete FROM Lab_Results_Comm " +
                                                        "WHERE unique_obr_num = {0} AND unique_pat_num = {1} AND prev_seg_id = 'OBX' AND obx_seq_num={2}",
														"obr_num", "pat_num", "seq_num" );
			AddParam( deleteComments, "obr_num", DBCommand.DbDataTypes.STRING, m_Owner["OBR_NUM"] );
			AddParam( deleteComments, "pat_num", DBCommand.DbDataTypes.STRING, m_Owner["UNIQUE_PAT_NUM"] );
			AddParam( deleteComments, "seq_num", DBCommand.DbDataTypes.INTEGER, this["SEQ_NUM"] );

			deleteComments.Connection = Globals.Instance.DBConnection.GetConnection();
			deleteComments.Transaction = Globals.Instance.Transaction;
			deleteComments.ExecuteNonQuery();		
            // Reset to "N" here; InsertComments sets it back to "Y" only when there is comment
            // text to store.
            this["COMMENT_IND"] = "N";
		}

		/// <summary>
		/// Stores COMMENTS as consecutive rows of at most stepSize characters, each with its own
		/// sequence number and a new GUID, inside the current transaction.
		/// </summary>
		private void InsertComments()
		{
			string comments = this["COMMENTS"];
			if ( string.IsNullOrEmpty( comments ) )
				return; // none to store

			// Chunk length; it also sizes the comment_text parameter below.
			int stepSize = 200;

			// prepare the constant params first
            string currDateTime;
			DateTime time = DBUtilities.GetServerTime();
			currDateTime = time.ToString( Globals.DB_DATE_FORMAT );

            // Doubled braces survive the string.Format below as single-brace parameter slots for
            // DBCommand, while {0}..{3} receive the user id and server time now; for example
            // "{{7}}, 'L', 'N', {0}" becomes "{7}, 'L', 'N', " followed by the user id.
            string sqlStr = "INSERT INTO Lab_Results_Comm " +
							"(enterprise_id, practice_id, test_order_num, person_id, obx_seq_num, unique_pat_num, unique_obr_num, " +
                            "provider_id, comment_source, delete_ind, created_by, modified_by, create_timestamp, modify_timestamp, " +
                            "comment_text, comment_seq_num, unique_comm_num, prev_seg_id) " +
							"VALUES ({{0}}, {{1}}, {{2}}, {{3}}, {{4}}, {{5}}, {{6}}, " +
                            "{{7}}, 'L', 'N', {0}, {1}, '{2}', '{3}', " +
                            "{{8}}, {{9}}, {{10}}, 'OBX')";
			string template = string.Format(sqlStr,
                Globals.Instance.LogonUser.UserID, Globals.Instance.LogonUser.UserID,
				currDateTime, currDateTime);

			string[] cmdInputs = new string[] {"enterprise", "practice", "order_num", "person", "seq_num", "pat_num", "obr_num", "provider",
				"comment1", "sequence", "comm_num"};

			// The command is built with no transaction and attached to the current one afterwards.
			DBCommand command = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, null, template, cmdInputs );
			command.Transaction = Globals.Instance.Transaction;
			AddParam( command, "enterprise", DBCommand.DbDataTypes.STRING, m_Owner["ENTERPRISE_ID"] );
			AddParam( command, "practice", DBCommand.DbDataTypes.STRING, m_Owner["PRACTICE_ID"] );
			AddParam( command, "order_num", DBCommand.DbDataTypes.STRING, m_Owner["ORDER_NUM"] );
			AddParam( command, "person", DBCommand.DbDataTypes.STRING, m_Owner["PERSON_ID"] );
			AddParam( command, "seq_num", DBCommand.DbDataTypes.INTEGER, this["SEQ_NUM"] );
			AddParam( command, "pat_num", DBCommand.DbDataTypes.STRING, m_Owner["UNIQUE_PAT_NUM"] );
			AddParam( command, "obr_num", DBCommand.DbDataTypes.STRING, this["OBR_NUM"] );
			AddParam( command, "provider", DBCommand.DbDataTypes.STRING, m_Owner["ORDER_PROVIDER_ID"] );
			IDbDataParameter commentParam;
			IDbDataParameter sequenceParam;
			IDbDataParameter commNumParam;

            // create the arguments
            commentParam = command.CreateParameter("comment1", DBCommand.DbDataTypes.STRING, stepSize);
            commentParam.SourceColumn = "comment_text";
			command.Parameters.Add( commentParam );
			sequenceParam = command.CreateParameter( "sequence", DBCommand.DbDataTypes.INTEGER, 4 );
			sequenceParam.SourceColumn = "comment_seq_num";
			command.Parameters.Add( sequenceParam );
			commNumParam = command.CreateParameter( "comm_num", DBCommand.DbDataTypes.STRING, 36 );
			commNumParam.SourceColumn = "unique_comm_num";
            command.Parameters.Add(commNumParam);

			// ready to loop thru all the pieces
			int sequence = 1;
			int startPos = 0;
			string piece = "";
			// Example with 450 characters: the pieces are 0–199, 200–399 and 400–449 with
			// sequences 1, 2 and 3; after the third pass startPos is 450 and the guard below ends
			// the loop.
			int len = (comments.Length > stepSize ) ? stepSize : comments.Length;

			while ( comments.Length > 0 )
			{
				// should never run into this logic
				if ( startPos >= comments.Length )
					break;

				piece = comments.Substring( startPos, len );
				commentParam.Value = piece;
				sequenceParam.Value = sequence++;
				// Each chunk row gets a new GUID as its unique comment number.
				commNumParam.Value = ( ( NGValue )new SmartValue( Guid.NewGuid() ) ).GetGuid();
				// insert
				command.ExecuteNonQuery();
				startPos = startPos + piece.Length;
				len = (comments.Length - startPos > stepSize ) ? stepSize : comments.Length - startPos;
			}

			// Set only after every chunk has been inserted; an exception during an insert leaves
			// the "N" written by DeleteComments.
			this["COMMENT_IND"] = "Y";
		}

		/// <summary>
		/// Deletes the stored result and its comments right away in its own transaction, without
		/// changing the row's state, unlike DeleteResult which only marks the row.
		/// </summary>
		internal void RemoveResult()
		{
			if ( m_ResultRow.RowState == DataRowState.Added )
				return; // never saved to DB
			if ( m_ResultRow.RowState == DataRowState.Detached )
				return;

			// BeginTransaction's result decides whether the finally block rolls back; on success
			// it is cleared after the commit.
			bool needRollBack = Globals.Instance.BeginTransaction();
			try
			{
				DeleteComments();

				DBCommand delCommand = GetDeleteCommand();
				// The command runs directly rather than through an adapter, so parameter values
				// are copied by hand from the row's original version, keying on the stored values
				// instead of any unsaved edits.
				foreach ( IDbDataParameter p in delCommand.Parameters )
					p.Value = m_ResultRow[p.SourceColumn, DataRowVersion.Original];
				delCommand.ExecuteNonQuery();

				Globals.Instance.Commit();
				needRollBack = false;
			}
			finally
			{
				if ( needRollBack )
					Globals.Instance.Rollback();
			}
		}

		/// <summary>
		/// Marks the row for deletion so the next SaveResult sends the delete; an Added row is
		/// detached at once and SaveResult then has nothing to do.
		/// </summary>
		internal void DeleteResult()
		{
			m_ResultRow.Delete();
		}

		/// <summary>
		/// True when Lab_Results_Seq has at least one entry for the owner's test description.
		/// </summary>
		private bool TestNeedsSequencing()
		{
			DBCommand query = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, Globals.Instance.Transaction, "SELECT DISTINCT test_desc FROM Lab_Results_Seq WHERE test_desc = {0}", "test" );
			IDbDataParameter p = query.CreateParameter( "test", DBCommand.DbDataTypes.STRING );
			p.Value = m_Owner["TEST_DESC"];
			query.Parameters.Add( p );
			// ExecuteScalar returns null when the query gives no rows.
			if ( query.ExecuteScalar() != null )
				return true;
			return false;
		}

		/// <summary>
		/// Looks up the sequence number for this test and result description; both a missing row
		/// and a DBNull value keep DEFAULT_SEQ_NUM.
		/// </summary>
		private string GetResultSeqNum()
		{
			string num = DEFAULT_SEQ_NUM;

			if ( TestNeedsSequencing() )
			{
				DBCommand query = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, Globals.Instance.Transaction, "SELECT result_seq_num FROM Lab_Results_Seq WHERE test_desc = {0} AND result_desc ={1}", "test", "result" );
				IDbDataParameter p = query.CreateParameter( "test", DBCommand.DbDataTypes.STRING );
				p.Value = m_Owner["TEST_DESC"];
				query.Parameters.Add( p );
				p = query.CreateParameter( "result", DBCommand.DbDataTypes.STRING );
				p.Value = m_ResultRow["RESULT_DESC"];
				query.Parameters.Add( p );
				object ret = query.ExecuteScalar();
				if ( ret != null && !System.Convert.IsDBNull( ret ) )
				{
					num = System.Convert.ToString( ret );
				}
			}
			return num;	
		}

		/// <summary>
		/// Builds the lab_results_obx insert with the creator, modifier and both timestamps baked
		/// into the SQL text, and the row's fields as parameters that the adapter fills from each
		/// parameter's SourceColumn.
		/// </summary>
		private DBCommand GetInsertCommand()
		{
			DBCommand insertCommand;

			ServerDateTime server = new ServerDateTime();

			string currDateTime;
			DateTime time = DBUtilities.GetServerTime();
			currDateTime = time.ToString( Globals.DB_DATE_FORMAT );
			// Convert.ToInt32 throws if the logged-on user id is not numeric, before any SQL is
			// built.
			int userId = System.Convert.ToInt32(Globals.Instance.LogonUser.UserID);
			string sqlInsert = "INSERT INTO lab_results_obx " +
									"(enterprise_id, practice_id, unique_obr_num, obx_seq_num, obs_id, observ_value, " +
									"units, ref_range, abnorm_flags, obs_date_time, result_desc, created_by, " +
									"create_timestamp, modified_by, modify_timestamp, comment_ind, result_seq_num, " +
                                    "obs_date_time_tz, create_timestamp_tz, modify_timestamp_tz) " +
									"VALUES({{0}}, {{1}}, {{2}}, {{3}}, {{4}}, {{5}}, " +
									"{{6}}, {{7}}, {{8}}, {{9}}, {{10}}, {0}, " +
									"'{1}', {2}, '{3}', {{11}}, {{12}}, {4}, {5}, {6})";

			// Single-brace slots take the user id, server time and the server reference id (in the
			// three _tz columns); doubled braces become DBCommand slots {0}..{12}, in cmdInputs
			// order.
			string template = string.Format(sqlInsert, userId, currDateTime, userId, currDateTime, server.ReferenceId, server.ReferenceId, server.ReferenceId);

			string [] cmdInputs = new string []{"enterprise", "practice", "obr_num", "seq_num", 
                                                "procedure", "value", "units", "range", "flags", "time", "desc1", "comment_ind", "rslt_seq"};

			insertCommand = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, null, template, cmdInputs );
			IDbDataParameter p;

			p = insertCommand.CreateParameter( "enterprise", DBCommand.DbDataTypes.ENUM, 5 );
			p.SourceColumn = "enterprise_id";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "practice", DBCommand.DbDataTypes.ENUM, 4 );
			p.SourceColumn = "practice_id";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "obr_num", DBCommand.DbDataTypes.STRING, 36 );
			p.SourceColumn = "unique_obr_num";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "seq_num", DBCommand.DbDataTypes.INTEGER);
			p.SourceColumn = "obx_seq_num";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "procedure", DBCommand.DbDataTypes.STRING, 80 );
			p.SourceColumn = "obs_id";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "value", DBCommand.DbDataTypes.STRING, 255 );
			p.SourceColumn = "observ_value";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "units", DBCommand.DbDataTypes.STRING, 20 );
			p.SourceColumn = "units";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "range", DBCommand.DbDataTypes.STRING, 60 );
			p.SourceColumn = "ref_range";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "flags", DBCommand.DbDataTypes.STRING, 10 );
			p.SourceColumn = "abnorm_flags";
			insertCommand.Parameters.Add( p );
			p = insertCommand.CreateParameter( "time", DBCommand.DbDataTypes.TIMESTAMP, 8 );
			p.SourceColumn = "obs_date_time";
			insertCommand.Parameters.Add( p );

			p = insertCommand.CreateParameter( "desc1", DBCommand.DbDataTypes.STRING, 60 );
			p.SourceColumn = "result_desc";
			insertCommand.Parameters.Add( p );

			p = insertCommand.CreateParameter( "comment_ind", DBCommand.DbDataTypes.ENUM, 1 );
			p.SourceColumn = "comment_ind";
			insertCommand.Parameters.Add( p );

			p = insertCommand.CreateParameter( "rslt_seq", DBCommand.DbDataTypes.INTEGER, 4 );
			p.SourceColumn = "result_seq_num";
			insertCommand.Parameters.Add( p );

			// Attached after building because the command is created with no transaction.
			insertCommand.Transaction = Globals.Instance.Transaction;
			return insertCommand;
		}

		/// <summary>
		/// Builds the lab_results_obx update with modifier and modify time baked in; the SET values
		/// come from the row's current version and the WHERE key from its original version.
		/// </summary>
		private DBCommand GetUpdateCommand()
		{
			DBCommand updateCommand;

			ServerDateTime server = new ServerDateTime();

			string currDateTime;
			DateTime time = DBUtilities.GetServerTime();
			currDateTime = time.ToString( Globals.DB_DATE_FORMAT );
			int userId = System.Convert.ToInt32(Globals.Instance.LogonUser.UserID);
			string sqlUpdate = "UPDATE lab_results_obx SET " +
								"enterprise_id={{0}}, " +
								"practice_id={{1}}, obs_id={{2}}, observ_value={{3}}, units={{4}}, " +
								"ref_range={{5}}, abnorm_flags={{6}}, " +
								"obs_date_time={{7}}, result_desc={{8}}, obx_seq_num={{9}}, modified_by={0}, " +
								"modify_timestamp='{1}', comment_ind = {{10}}, result_seq_num = {{11}}, " +
                                "obs_date_time_tz = {2}, modify_timestamp_tz={3} " +
								"WHERE unique_obr_num={{12}} AND obx_seq_num={{13}}";

			string template = string.Format(sqlUpdate, 
										userId, currDateTime, server.ReferenceId, server.ReferenceId);

			string [] cmdInputs = new string []{"enterprise", "practice", 
												"procedure", "value", "units", "range", "flags", "time", "desc1", 
												"seq_num1", "comment_ind", "rslt_seq", "obr_num", "seq_num2"};

			updateCommand = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, null, template, cmdInputs );
			IDbDataParameter p;

			p = updateCommand.CreateParameter( "enterprise", DBCommand.DbDataTypes.ENUM, 5 );
			p.SourceColumn = "enterprise_id";
			updateCommand.Parameters.Add( p );
			p = updateCommand.CreateParameter( "practice", DBCommand.DbDataTypes.ENUM, 4 );
			p.SourceColumn = "practice_id";
			updateCommand.Parameters.Add( p );
			p = updateCommand.CreateParameter( "procedure", DBCommand.DbDataTypes.STRING, 80 );
			p.SourceColumn = "obs_id";
			updateCommand.Parameters.Add( p );
			p = updateCommand.CreateParameter( "value", DBCommand.DbDataTypes.STRING, 255 );
			p.SourceColumn = "observ_value";
			updateCommand.Parameters.Add( p );
			p = updateCommand.CreateParameter( "units", DBCommand.DbDataTypes.STRING, 20 );
			p.SourceColumn = "units";
			updateCommand.Parameters.Add( p );
			p = updateCommand.CreateParameter( "range", DBCommand.DbDataTypes.STRING, 60 );
			p.SourceColumn = "ref_range";
			updateCommand.Parameters.Add( p );
			p = updateCommand.CreateParameter( "flags", DBCommand.DbDataTypes.STRING, 10 );
			p.SourceColumn = "abnorm_flags";
			updateCommand.Parameters.Add( p );

			p = updateCommand.CreateParameter( "time", DBCommand.DbDataTypes.TIMESTAMP, 8 );
			p.SourceColumn = "obs_date_time";
			updateCommand.Parameters.Add( p );
			p = updateCommand.CreateParameter( "desc1", DBCommand.DbDataTypes.STRING, 60 );
			p.SourceColumn = "result_desc";
			updateCommand.Parameters.Add( p );

			p = updateCommand.CreateParameter( "seq_num1", DBCommand.DbDataTypes.INTEGER );
			p.SourceColumn = "obx_seq_num";
			updateCommand.Parameters.Add( p );

			p = updateCommand.CreateParameter( "comment_ind", DBCommand.DbDataTypes.ENUM, 1 );
			p.SourceColumn = "comment_ind";
			updateCommand.Parameters.Add( p );

			p = updateCommand.CreateParameter( "rslt_seq", DBCommand.DbDataTypes.INTEGER, 4 );
			p.SourceColumn = "result_seq_num";
			updateCommand.Parameters.Add( p );

			// Using the original version lets a changed key still find the stored row: if
			// obx_seq_num changed from 3 to 5, the update sets obx_seq_num=5 WHERE obx_seq_num=3.
			p = updateCommand.CreateParameter( "obr_num", DBCommand.DbDataTypes.STRING, 36 );
			p.SourceColumn = "unique_obr_num";
			p.SourceVersion = DataRowVersion.Original;
			updateCommand.Parameters.Add( p );

			p = updateCommand.CreateParameter( "seq_num2", DBCommand.DbDataTypes.INTEGER );
			p.SourceColumn = "obx_seq_num";
			p.SourceVersion = DataRowVersion.Original;
			updateCommand.Parameters.Add( p );

			updateCommand.Transaction = Globals.Instance.Transaction;

			return updateCommand;
		}

		/// <summary>
		/// Built once and stored in a static field, so all LabResult instances share it; both key
		/// parameters read the row's original values so a deleted row can still be matched.
		/// </summary>
		private DBCommand GetDeleteCommand()
		{
			if (m_DeleteCommand == null)
			{
				// prepare command first
				string deleteTemplate = @"DELETE FROM lab_results_obx WHERE obx_seq_num={0} AND unique_obr_num = (SELECT unique_obr_num FROM lab_results_obr_i where unique_obr_num={1})";
				string[] inputs = new string[] { "seq_num1", "obr_num1" };
				m_DeleteCommand = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, null, deleteTemplate, inputs );
				
				IDbDataParameter p = m_DeleteCommand.CreateParameter( "seq_num1", DBCommand.DbDataTypes.INTEGER);
				p.SourceColumn = "obx_seq_num";
				p.Direction = ParameterDirection.Input;
				p.SourceVersion = DataRowVersion.Original;
				m_DeleteCommand.Parameters.Add( p );

				p = m_DeleteCommand.CreateParameter( "obr_num1", DBCommand.DbDataTypes.STRING, 36 );
				p.SourceColumn = "unique_obr_num";
				p.Direction = ParameterDirection.Input;
				p.SourceVersion = DataRowVersion.Original;
				m_DeleteCommand.Parameters.Add( p );

			}
			
			// Reattached on every call because the shared command may be reused under a different
			// transaction than the one active when it was built.
			m_DeleteCommand.Transaction = Globals.Instance.Transaction;
			return m_DeleteCommand;
		}

		/// <summary>
		/// Static, shared command that writes enterprise, practice and person ids onto the stored
		/// result, keyed on the original obx sequence and OBR numbers, and only when the OBR number
		/// is found in lab_results_obr_p.
		/// </summary>
		private DBCommand GetResultCommitCommand()
		{
			if (m_CommitRsltCommand == null)
			{
				// prepare command first
				string commitTemplate = "UPDATE lab_results_obx SET enterprise_id={0}, practice_id={1}, person_id={2} " +
										"WHERE obx_seq_num={3} AND unique_obr_num=(SELECT unique_obr_num FROM lab_results_obr_p WHERE unique_obr_num={4})";
				string[] inputs = new string[] { "enterprise", "practice", "person", "seq_num", "obr_num" };

				m_CommitRsltCommand = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, null, commitTemplate, inputs );
				
				IDbDataParameter p = m_CommitRsltCommand.CreateParameter( "enterprise", DBCommand.DbDataTypes.STRING, 5 );
				p.SourceColumn = "enterprise_id";
				m_CommitRsltCommand.Parameters.Add( p );
				p = m_CommitRsltCommand.CreateParameter( "practice", DBCommand.DbDataTypes.STRING, 4 );
				p.SourceColumn = "practice_id";
				m_CommitRsltCommand.Parameters.Add( p );

				p = m_CommitRsltCommand.CreateParameter( "person", DBCommand.DbDataTypes.STRING, 36 );
				p.SourceColumn = "person_id";
				m_CommitRsltCommand.Parameters.Add( p );

				p = m_CommitRsltCommand.CreateParameter( "obr_num", DBCommand.DbDataTypes.STRING, 36 );
				p.SourceColumn = "unique_obr_num";
				p.SourceVersion = DataRowVersion.Original;
				m_CommitRsltCommand.Parameters.Add( p );

				p = m_CommitRsltCommand.CreateParameter( "seq_num", DBCommand.DbDataTypes.INTEGER);
				p.SourceColumn = "obx_seq_num";
				p.SourceVersion = DataRowVersion.Original;
				m_CommitRsltCommand.Parameters.Add( p );
			}
			
			// As with the delete command, the current transaction is set on each call.
			m_CommitRsltCommand.Transaction = Globals.Instance.Transaction;
			return m_CommitRsltCommand;
		}

		/// <summary>
		/// Static, shared command that stamps ids and the test order number onto comment rows that
		/// match this OBR number or patient number, limited to OBR numbers found in
		/// lab_results_obr_p.
		/// </summary>
		private DBCommand GetCommentsCommitCommand()
		{
			if (m_CommitComntsCommand == null)
			{
				// prepare command first
				string commitTemplate = "UPDATE lab_results_comm SET enterprise_id={{0}}, practice_id={{1}}, person_id={{2}}, " +
										"test_order_num={{3}} WHERE (unique_obr_num={{4}} OR unique_pat_num={{5}}) " +
										"AND unique_obr_num=(SELECT unique_obr_num FROM lab_results_obr_p WHERE unique_obr_num={{6}})";
				string[] inputs = new string[] { "enterprise", "practice", "person", "test", "obr_num", "pat_num", "obr_num2" };

				m_CommitComntsCommand = Globals.Instance.DBConnection.CreateCommand( CommandType.Text, null, commitTemplate, inputs );
				
				IDbDataParameter p = m_CommitComntsCommand.CreateParameter( "enterprise", DBCommand.DbDataTypes.STRING, 5 );
				m_CommitComntsCommand.Parameters.Add( p );
				p = m_CommitComntsCommand.CreateParameter( "practice", DBCommand.DbDataTypes.STRING, 4 );				
				m_CommitComntsCommand.Parameters.Add( p );
				p = m_CommitComntsCommand.CreateParameter( "person", DBCommand.DbDataTypes.STRING, 36 );				
				m_CommitComntsCommand.Parameters.Add( p );
				p = m_CommitComntsCommand.CreateParameter( "obr_num", DBCommand.DbDataTypes.STRING, 36 );
				p.SourceVersion = DataRowVersion.Original;
				m_CommitComntsCommand.Parameters.Add( p );
				p = m_CommitComntsCommand.CreateParameter( "pat_num", DBCommand.DbDataTypes.STRING, 36 );
				p.SourceVersion = DataRowVersion.Original;
				m_CommitComntsCommand.Parameters.Add( p );		
				p = m_CommitComntsCommand.CreateParameter( "obr_num2", DBCommand.DbDataTypes.STRING, 36 );				
                p.SourceVersion = DataRowVersion.Original;
				m_CommitComntsCommand.Parameters.Add( p );						
			}
			
			m_CommitComntsCommand.Transaction = Globals.Instance.Transaction;
			return m_CommitComntsCommand;
		}

		/// <summary>
		/// Doubles single quotes for embedding text in SQL literals; null gives an empty string.
		/// </summary>
		private static string QuoteSql( object value )
		{
			if ( value == null )
				return "";
			return value.ToString().Replace( "'", "''" );
		}

		/// <summary>
		/// Adds a parameter whose value is always a string, even for INTEGER types, with null
		/// turned into an empty string.
		/// </summary>
		private static void AddParam( DBCommand command, string name, DBCommand.DbDataTypes type, object value )
		{
			IDbDataParameter p = command.CreateParameter( name, type );
			p.Value = value == null ? "" : value.ToString();
			command.Parameters.Add( p );
		}

		// members

		private LabPanel m_Owner;
		/// <summary>
		/// The bound row; every member except the two static factories assumes it is set.
		/// </summary>
		protected internal DataRow m_ResultRow;

		/// <summary>
		/// Static commands are built lazily on first use and then shared by every instance and
		/// transaction.
		/// </summary>
		private static DBCommand m_DeleteCommand;
		private static DBCommand m_CommitRsltCommand;
		private static DBCommand m_CommitComntsCommand;

	}
}
