/*
 * Inserts, deletes and reads rows of the financial_trans_result table through parameterized SQL.
 * Each public method builds its SQL and a SmartParam list. It then runs them on the DatabaseClient
 * given to the constructor or, when none was given, on a client opened for
 * InstanceMgr.ProcessInstance and disposed right after the call. Add writes one result row, and
 * DeleteForSourceWhereNotSessionId removes rows for a source and category that belong to other
 * sessions. GetLatestSessionForCategory reads back the newest session marker for a source and
 * category, with only the session, timestamp and sequence fields filled in.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using DbCommand = GalraNo.Data.DBCommand;

namespace GalraNo.DataAccess.FinancialTransaction
{
	public class FinancialTransactionResultDataAccess : IFinancialTransactionResultDataAccess
	{
		/// <summary>
		/// Injected client; when it is null, each call opens and disposes its own. The class never
		/// disposes this one, so its lifetime belongs to whoever passed it in.
		/// </summary>
		private DatabaseClient _dbClient;
		/// <summary>
		/// Lists only the three columns FromReader maps; the leading and trailing spaces keep the
		/// concatenated SELECT text valid.
		/// </summary>
		private string ColumnNames = " session_id,  create_timestamp,  seq_number ";
	
		/// <summary>
		/// Leaves _dbClient null, so every call runs on a short-lived client of its own.
		/// </summary>
		public FinancialTransactionResultDataAccess()
		{		
		}
		public FinancialTransactionResultDataAccess(DatabaseClient dbClient)
		{
			_dbClient = dbClient;
		}

		public void Add(FinancialTransactionResultData finTransResultData)
		{
			// Parameters bind by name, so @MessageCategory fills category and @SimLibId fills
			// service_item_id; the parameter list below does not have to follow the column order.
			var sql = @"INSERT INTO financial_trans_result
                        (ft_result_id,code,message_result,practice_id,source_id,
                        source_type,charge_id,trans_detail_id,
                        create_timestamp,created_by,modify_timestamp,modified_by, seq_number, session_id, category, service_item_id) 
                        VALUES
                        (@FtresultId, @Code, @MessageResult, @PracticeId, @SourceId,
                        @SourceType, @ChargeId, @TransDetailId,
                        @CreateTimestamp, @CreatedBy, @ModifyTimestamp, @ModifiedBy, @SequenceNumber, @SessionId, @MessageCategory, @SimLibId)";
			
			// ModifyTimestamp is stamped with the local DateTime.Now at insert time rather than
			// taken from the data object, while CreateTimestamp comes from the data.
			var parameters = new List<SmartParam> {
					new SmartParam("@FtresultId", finTransResultData.FtresultId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@Code", finTransResultData.Code, DbCommand.DbDataTypes.SmallIntType, ParameterDirection.Input),
					new SmartParam("@MessageResult", finTransResultData.MessageResult, DbCommand.DbDataTypes.SmallIntType, ParameterDirection.Input),
					new SmartParam("@PracticeId", finTransResultData.PracticeId, DbCommand.DbDataTypes.SmallIntType, ParameterDirection.Input),
					new SmartParam("@SourceId", finTransResultData.SourceId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@SourceType", finTransResultData.SourceType, DbCommand.DbDataTypes.CharType, ParameterDirection.Input),
					new SmartParam("@ChargeId", finTransResultData.ChargeId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@TransDetailId", finTransResultData.TransDetailId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@CreateTimestamp", finTransResultData.CreateTimestamp),
					new SmartParam("@CreatedBy", finTransResultData.CreatedBy, DbCommand.DbDataTypes.IntType, ParameterDirection.Input),
					new SmartParam("@ModifyTimestamp", DateTime.Now),
					new SmartParam("@ModifiedBy",finTransResultData.ModifiedBy, DbCommand.DbDataTypes.IntType, ParameterDirection.Input),
					new SmartParam("@SequenceNumber",finTransResultData.SequenceNumber, DbCommand.DbDataTypes.IntType, ParameterDirection.Input),
					new SmartParam("@SessionId",finTransResultData.SessionId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@MessageCategory",finTransResultData.Category, DbCommand.DbDataTypes.SmallIntType, ParameterDirection.Input),
				new SmartParam("@SimLibId",finTransResultData.SimLibId, DbCommand.DbDataTypes.SmallIntType, ParameterDirection.Input),
				};
			ExecuteNonQuery(sql, parameters.ToArray());
		}

		/// <summary>
		/// Deletes rows for this source and category whose session_id differs from the given one,
		/// so only the given session's rows remain for that source and category.
		/// </summary>
		public void DeleteForSourceWhereNotSessionId(Guid sessionId, string category, Guid sourceId)
		{
			// Returns without touching the table when Utilities.IsNullOrEmpty reports either id,
			// so the DELETE runs only with both ids supplied.
			if (Utilities.IsNullOrEmpty(sourceId) || Utilities.IsNullOrEmpty(sessionId))
			{
				return;
			}
			// A null or empty category also skips the delete.
			if (string.IsNullOrEmpty(category))
			{
				return;
			}
			
			var sql = @"DELETE FROM financial_trans_result
                        where source_id = @SourceId
                        AND category = @Category
                        AND session_id != @SessionId
                        ";

			var parameters = new List<SmartParam> {
					new SmartParam("@SourceId", sourceId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@SessionId", sessionId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@Category", category, DbCommand.DbDataTypes.SmallIntType, ParameterDirection.Input)
				};

			ExecuteNonQuery(sql, parameters.ToArray());
		}

		public FinancialTransactionResultData GetLatestSessionForCategory(Guid sourceId, string messageCategory)
		{
			// TOP 1 with the ordering below picks the newest row: create_timestamp decides first
			// and seq_number breaks ties, e.g. two rows with the same timestamp and seq_number 3
			// and 5 yield the row with 5.
			var sql = "SELECT TOP 1 " + ColumnNames + " from financial_trans_result ";
			sql += @" WHERE source_id = @SourceId AND category = @MessageCategory 
                      ORDER BY create_timestamp desc, seq_number desc";	
			var parameters = new List<SmartParam> {
					new SmartParam("@SourceId", sourceId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
					new SmartParam("@MessageCategory",messageCategory, DbCommand.DbDataTypes.SmallIntType, ParameterDirection.Input),
				};
			// Rows are collected into a list even though at most one row comes back.
			var ret = new List<FinancialTransactionResultData>();
			if(_dbClient == null)
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					ret = ExecuteRead(ret, sql, client, parameters.ToArray());
				}
			}
			else
			{
				ret = ExecuteRead(ret, sql, _dbClient, parameters.ToArray());
			}
			// Null when no row matches the source and category.
			return ret.FirstOrDefault();
			
		}
		
		/// <summary>
		/// Appends every row of the result to the given list and returns that same list; the reader
		/// is disposed before returning.
		/// </summary>
		private List<FinancialTransactionResultData> ExecuteRead(List<FinancialTransactionResultData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
		{
			using (var reader = new SmartDataReader(sql,client, parameters))
			{
				while (reader.Read())
				{
					ret.Add(FromReader(reader));
				}
			}
			return ret;
		}
		/// <summary>
		/// Maps only session_id, create_timestamp and seq_number, matching ColumnNames; every other
		/// property keeps its default value.
		/// </summary>
		private FinancialTransactionResultData FromReader(SmartDataReader reader)
		{
			var data = new FinancialTransactionResultData
			{
				SessionId = reader["session_id"].GetSysGuidSafe(),
				CreateTimestamp= reader["create_timestamp"].GetDateTimeSafe(),
				SequenceNumber = reader["seq_number"].GetInt32Safe(),
			};
			return data;
		}
		
		/// <summary>
		/// Used by Add and the delete: runs on the injected client when present, otherwise on a
		/// client for InstanceMgr.ProcessInstance that is disposed once the statement finishes.
		/// </summary>
		private void ExecuteNonQuery(string sql, params SmartParam[] parameters)
		{
			if (_dbClient == null)
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					client.ExecuteNonQuery(sql, parameters);
				}
			}
			else
			{
				_dbClient.ExecuteNonQuery(sql, parameters);
			}
		}
	}
}
