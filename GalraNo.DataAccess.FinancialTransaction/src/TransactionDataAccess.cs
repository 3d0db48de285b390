/*
 * Reads and updates rows of the transactions table that belong to an encounter, meaning rows whose
 * source_id is the encounter id. Most queries also require source_type 'V'. Read wraps a select of
 * ColumnNames with an optional WHERE clause, and FromReader maps each row by column name. The two
 * existence checks run SELECT 1 queries through ExecuteScalarMethod and report whether the scalar
 * came back as 1. UpdateClosingDate stamps a closing date on posted transactions that are not yet
 * closed and not in a batch with status '05'. As in TaxRateMasterDataAccess, each call uses the
 * constructor's DatabaseClient when one was given, or opens and disposes its own.
 */
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class TransactionDataAccess : ITransactionDataAccess
    {
        #region Contractor
        /// <summary>
        /// Stays null when the parameterless constructor is used; each public method then opens a
        /// client of its own. A supplied client is used for every call and is never disposed here.
        /// </summary>
        private DatabaseClient _dbClient;
        /// <summary>
        /// Starts and ends with a space so it can be concatenated straight between "SELECT " and "
        /// from transactions ". FromReader reads exactly these columns, so the two must be kept in
        /// step.
        /// </summary>
        private string ColumnNames = " trans_id,  practice_id,  source_id,  source_type,  batch_nbr,  batch_date,  batch_item_nbr,  person_id,  insured_person_id,  payer_id,  tran_date,  type,  tran_amt,  tran_code_id,  billed_amt,  approved_amt,  source,  post_ind,  post_date,  tracking_desc_40,  transfer_id,  transfer_type,  link_id,  closing_date,  override_closing_date,  reason_codes_display_only,  person_payer_id,  alt_payer_ind,  alt_req_both_payments_id,  create_timestamp,  created_by,  modify_timestamp,  modified_by,  era_post_ind,  resubmission_reference_nbr,  reversal_trans_id,  clm_lvl_remarks,  transaction_notes ";
        public TransactionDataAccess()

        { }
        public TransactionDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Returns every transaction row whose source is this encounter with source_type 'V', in no
        /// guaranteed order. An empty list means none were found.
        /// </summary>
        public IEnumerable<TransactionData> GetByEncounter(System.Guid encounterId)
        {
            return Read(" source_id = @encounterId and source_type = @sourceType",
                    new SmartParam("@encounterId", encounterId),
                    new SmartParam("@sourceType", "V"));
        }

        public bool IsDiscountAppliedToEncounter(System.Guid encounterId)
        {
            // A transaction counts only when its discount spread type is greater than zero and its
            // discount reversal indicator is 'N'. A discount that has been reversed therefore does
            // not count.
            string sql = @"SELECT 1 FROM Transactions WHERE source_type = 'V'
	                            AND source_id = @EncounterId
	                            AND (disc_spread_type >0 AND disc_reversal_ind='N')";
            var parameters = new List<SmartParam>();


            // The encounter id is bound explicitly as a GUID input parameter. The other reads in
            // this class pass Guids without a type.
            parameters.Add(new SmartParam("@EncounterId", encounterId, DBCommand.DbDataTypes.GUIDType, System.Data.ParameterDirection.Input));

            if (this._dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    return ExecuteScalarMethod(sql, dbClient, parameters.ToArray());
                }
            }
            else
            {
                return ExecuteScalarMethod(sql, this._dbClient, parameters.ToArray());
            }
        }

        /// <summary>
        /// Reports whether the encounter has any open, undeleted approval task in the given
        /// practice. The inner select matches transactions on source_id alone, without the
        /// source_type 'V' filter used elsewhere in this class.
        /// </summary>
        public bool DoTransactionTasksAwaitingApprovalExist(System.Guid encounterId, string practiceId)
        {
            //Gets tasks that are not completed or reset
            string sql = @"select 1 
                                    from task_trans_approval_xref ttx 
	                                    inner join task_mstr tm 
		                                    on ttx.task_id = tm.task_id 
			                                    and ttx.practice_id = tm.practice_id 
                                    where ttx.practice_id = @PracticeId
                                    and tm.task_status != 2
                                    and ttx.trans_id in (select trans.trans_id from transactions trans where trans.source_id = @EncounterId)
                                    and tm.delete_ind != 'Y'
                                    ";
            var parameters = new List<SmartParam>();
             
            parameters.Add(new SmartParam("@EncounterId", encounterId, DBCommand.DbDataTypes.GUIDType, System.Data.ParameterDirection.Input));
            // Bound as a string; the query compares it with the practice_id of the cross-reference
            // row, and the join requires the task's practice_id to match as well.
            parameters.Add(new SmartParam("@PracticeId", practiceId, DBCommand.DbDataTypes.STRINGType, System.Data.ParameterDirection.Input));

            if (this._dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    return ExecuteScalarMethod(sql, dbClient, parameters.ToArray());
                }
            }
            else
            {
                return ExecuteScalarMethod(sql, this._dbClient, parameters.ToArray());
            }
        }
       
        /// <summary>
        /// Sets one closing date on all eligible transactions of the encounter in a single UPDATE
        /// statement; the rules for which rows qualify are in ExecuteUpdateClosingDate.
        /// </summary>
        public void UpdateClosingDate(Guid encounterId, DateTime closingDate)
        {
            if (this._dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    try
                    {
                        // On a client opened here, the update runs inside a smart transaction. Any
                        // exception rolls it back and is rethrown unchanged.
                        dbClient.BeginSmartTransaction();
                        ExecuteUpdateClosingDate(encounterId, closingDate, dbClient);
                        dbClient.CommitSmartTransaction();
                    }
                    catch
                    {
                        dbClient.RollbackSmartTransaction();
                        throw;
                    }
                }
            }
            else
            {
                // On a supplied client, no transaction is begun, committed or rolled back here.
                // Whatever transaction the caller has open on that client governs the update.
                ExecuteUpdateClosingDate(encounterId, closingDate, this._dbClient);
            }
        }

        #endregion

        #region Private Methods
        private IEnumerable<TransactionData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<TransactionData>();

            string sql = "SELECT " + ColumnNames + " from transactions ";

            if (!string.IsNullOrEmpty(where))
            {
                sql += " WHERE " + where;
            }

            try{
                if (this._dbClient == null)
                {
                    using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        ret = ExecuteRead(ret, sql, dbClient, parameters);
                    }
                }
                else
                {
                    ret = ExecuteRead(ret, sql, this._dbClient, parameters);
                }
            }
            catch (Exception)
            {
                throw;
            }
            return ret;
        }

        /// <summary>
        /// Adds each row to the list passed in and returns that same list.
        /// </summary>
        private List<TransactionData> ExecuteRead(List<TransactionData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            using (SmartDataReader reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }
            return ret;
        }

        private bool ExecuteScalarMethod(string sql, DatabaseClient dbClient, SmartParam[] parameters)
        {
            // parameters is already an array; ToArray passes a copy of it.
            var result = dbClient.ExecuteScalar(sql, parameters.ToArray());
            // Any matching row makes the SELECT 1 query yield 1, so true means at least one row
            // matched.
            return (1 == result);  //Returns 1 if element is found
        }

        /// <summary>
        /// Only posted rows qualify: post_ind 'Y' with a post_date. Their closing_date must also be
        /// null or empty. Once a row is closed, a second call with a different date leaves the
        /// first date in place, because the row no longer passes the isnull check.
        /// </summary>
        private void ExecuteUpdateClosingDate(Guid encounterId, DateTime closingDate, DatabaseClient dbClient)
        {
            //Transaction with batch status = '05' is ready for Print, therefore cannot be updated
            string sql = @"UPDATE transactions
                                SET
	                                closing_date = @ClosingDate
                                WHERE
	                                source_id = @EncounterId1 
	                                and source_type = @SourceType1
	                                and post_ind = 'Y'
	                                and post_date IS not NULL
	                                and isnull(closing_date,'') =''
	                                and trans_id NOT IN (SELECT trans_id 
								                                from transactions t    
								                                inner JOIN batches b
									                                On t.practice_id = b.practice_id 
									                                and t.batch_date = b.batch_date 
									                                and t.batch_nbr = b.batch_nbr 
									                                and b.batch_status = '05'
									                                AND t.source_id = @EncounterId2 
									                                AND	t.source_type = @SourceType2)";

            var parameters = new List<SmartParam>();
            // The statement uses the encounter id and source type twice each, under separate
            // names, so each value is bound twice.
            parameters.Add(new SmartParam("@EncounterId1", encounterId));
            parameters.Add(new SmartParam("@EncounterId2", encounterId));
            // The closing date is sent as a yyyyMMdd string produced by NGValue, not as a
            // DateTime.
            parameters.Add(new SmartParam("@ClosingDate", new NGValue(closingDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@SourceType1", "V"));
            parameters.Add(new SmartParam("@SourceType2", "V"));

            dbClient.ExecuteNonQuery(sql, parameters.ToArray());
        }

        /// <summary>
        /// Maps one reader row to a TransactionData by column name. Indicator columns go through
        /// GetIndicatorSafe, ids through GetSysGuidSafe and amounts through GetDecimalSafe. A
        /// column missing from ColumnNames cannot be read here.
        /// </summary>
        private TransactionData FromReader(SmartDataReader reader)
        {
            TransactionData o = new TransactionData();
            {
                o.TransId = ((NGValue)reader["trans_id"]).GetSysGuidSafe();
                o.PracticeId = ((NGValue)reader["practice_id"]).GetString();
                o.SourceId = ((NGValue)reader["source_id"]).GetSysGuidSafe();
                o.SourceType = ((NGValue)reader["source_type"]).GetString();
                o.BatchNumber = ((NGValue)reader["batch_nbr"]).GetString();
                o.BatchDate = ((NGValue)reader["batch_date"]).GetDateTimeSafe();
                o.BatchItemNumber = ((NGValue)reader["batch_item_nbr"]).GetDecimalSafe();
                o.PersonId = ((NGValue)reader["person_id"]).GetSysGuidSafe();
                o.InsuredPersonId = ((NGValue)reader["insured_person_id"]).GetSysGuidSafe();
                o.PayerId = ((NGValue)reader["payer_id"]).GetSysGuidSafe();
                o.TranDate = ((NGValue)reader["tran_date"]).GetDateTimeSafe();
                o.Type = ((NGValue)reader["type"]).GetString();
                o.TranAmt = ((NGValue)reader["tran_amt"]).GetDecimalSafe();
                o.TranCodeId = ((NGValue)reader["tran_code_id"]).GetSysGuidSafe();
                o.BilledAmt = ((NGValue)reader["billed_amt"]).GetDecimalSafe();
                o.ApprovedAmt = ((NGValue)reader["approved_amt"]).GetDecimalSafe();
                o.Source = ((NGValue)reader["source"]).GetString();
                o.PostIndicator = ((NGValue)reader["post_ind"]).GetIndicatorSafe();
                o.PostDate = ((NGValue)reader["post_date"]).GetDateTimeSafe();
                o.TrackingDesc40 = ((NGValue)reader["tracking_desc_40"]).GetString();
                o.TransferId = ((NGValue)reader["transfer_id"]).GetSysGuidSafe();
                o.TransferType = ((NGValue)reader["transfer_type"]).GetString();
                o.LinkId = ((NGValue)reader["link_id"]).GetSysGuidSafe();
                o.ClosingDate = ((NGValue)reader["closing_date"]).GetDateTimeSafe();
                o.OverrideClosingDate = ((NGValue)reader["override_closing_date"]).GetDateTimeSafe();
                o.ReasonCodesDisplayOnly = ((NGValue)reader["reason_codes_display_only"]).GetString();
                o.PersonPayerId = ((NGValue)reader["person_payer_id"]).GetSysGuidSafe();
                o.AltPayerIndicator = ((NGValue)reader["alt_payer_ind"]).GetIndicatorSafe();
                o.AltReqBothPaymentsId = ((NGValue)reader["alt_req_both_payments_id"]).GetSysGuidSafe();
                o.CreateTimestamp = ((NGValue)reader["create_timestamp"]).GetDateTimeSafe();
                o.CreatedBy = ((NGValue)reader["created_by"]).GetInt32();
                o.ModifyTimestamp = ((NGValue)reader["modify_timestamp"]).GetDateTimeSafe();
                o.ModifiedBy = ((NGValue)reader["modified_by"]).GetInt32();
                o.EraPostIndicator = ((NGValue)reader["era_post_ind"]).GetIndicatorSafe();
                o.ResubmissionReferenceNumber = ((NGValue)reader["resubmission_reference_nbr"]).GetString();
                o.ReversalTransId = ((NGValue)reader["reversal_trans_id"]).GetSysGuidSafe();
                o.ClmLvlRemarks = ((NGValue)reader["clm_lvl_remarks"]).GetString();
                o.TransactionNotes = ((NGValue)reader["transaction_notes"]).GetString();
            }

            return o;
        }
        #endregion
    }
}
