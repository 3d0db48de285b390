/*
 * Reads and updates trans_detail rows. Each operation uses the DatabaseClient given to the
 * constructor if there is one, or else opens a client for InstanceMgr.ProcessInstance and disposes
 * it when the call ends. Reads build SQL from the shared ColumnNames list, and ExecuteRead turns
 * each row into a TransDetailData through FromReader. The adjustment update first checks through
 * ChargeExists that the charge has trans_detail rows, and throws if it has none.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using System.Data;
using GalraNo.Core;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class TransDetailDataAccess : ITransDetailDataAccess
    {
        /// <summary>
        /// Optional injected client. When it is null, each call opens and disposes its own client.
        /// When it is set, it is used as given and never disposed here, so its lifetime stays with
        /// the caller.
        /// </summary>
        private DatabaseClient _dbClient;

        /// <summary>
        /// Select list shared by Read and GetDiscountsBySource. Every column uses the td alias, so
        /// any query built with it must alias trans_detail as td, and every name here must match a
        /// column that FromReader reads by name.
        /// </summary>
        private string ColumnNames = " td.system_charge_code, " +		
		" td.trans_id, " +
		" td.charge_id, " +
		" td.practice_id, " +
		" td.source_id, " +
		" td.source_type, " +
		" td.description, " +
		" td.allowed_amt, " +
		" td.paid_amt, " +
		" td.adj_amt, " +
		" td.trans_status, " +
		" td.reason, " +
		" td.post_ind, " +
		" td.rebill_ind, " +
		" td.reason_codes_display_only, " +
		" td.deduct_amt, " +
		" td.note, " +
		" td.create_timestamp, " +
		" td.created_by, " +
		" td.modify_timestamp, " +
		" td.modified_by, " +
		" td.outsource_agency_id, " +
		" td.budget_id, " +
		" td.optik_order_id, " +
		" td.ln_lvl_remarks, " +
		" td.clm_rsn_cd_display_only, " +
		" td.disc_percent ";

        /// <summary>
        /// Leaves _dbClient null, so every operation runs on its own short-lived client.
        /// </summary>
        public TransDetailDataAccess()
        {
        }

        /// <summary>
        /// Makes every operation run on the caller-supplied client instead of opening one per call.
        /// </summary>
        public TransDetailDataAccess(GalraNo.Data.DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        
        #region ITransDetailDataAccess Members

        /// <summary>
        /// Updates Trans_Detail for the specified Charge, setting adj_amt to the passed value.
        /// </summary>
        public void UpdateContractualAutoAdjustmentAmount(Guid chargeId, decimal? autoAdjustmentAmount)
        {
            // Guard before the update: if the charge has no trans_detail row, the method throws a
            // general Exception naming the charge id instead of running an update that would
            // change no rows.
            if (!ChargeExists(chargeId))
            {
                throw new Exception(String.Format("The TransDetail data access layer could not update the trans_detail table, because the specified charge id was not found. Charge Id = {0}", chargeId));
            }

            // Sets adj_amt on every trans_detail row with this charge_id, so a charge with three
            // rows gets the same amount written to all three.
            string sql = @"UPDATE trans_detail SET adj_amt= @AutoAdjustmentAmount
                                WHERE charge_id = @ChargeId";
            List<SmartParam> parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@ChargeId", chargeId));
            parameters.Add(new SmartParam("@AutoAdjustmentAmount", autoAdjustmentAmount, GalraNo.Data.DBCommand.DbDataTypes.Decimal, ParameterDirection.Input));

            if (_dbClient != null)
            {
                _dbClient.ExecuteNonQuery(sql, parameters.ToArray());
            }
            else
            {
                // With no shared client, a client is opened for this one statement, and the using
                // block disposes it even if the update throws.
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    client.ExecuteNonQuery(sql, parameters.ToArray());
                }
            }
        }

        /// <summary>
        /// Returns all transdetail rows 
        /// using a chargeId value.
        /// </summary>
        /// <returns>An IEnumerable of TransDetailData objects containing the trans_detail rows of the charge.</returns>
        public IEnumerable<TransDetailData> GetByCharge(Guid chargeId)
        {
            // The where fragment refers to @ChargeId and the SmartParam supplies its value, so the
            // id never appears in the SQL text.
            return Read("  charge_id = @ChargeId ", new SmartParam("@ChargeId", chargeId));
        }

        /// <summary>
        /// Returns discounts for a given sourceId 
        /// using a sourceId value.
        /// </summary>
        /// <returns>An IEnumerable of TransDetailData objects containing the unpaid discount trans_detail rows.</returns>
        public IEnumerable<TransDetailData> GetDiscountsBySource(Guid sourceId)
        {
            List<TransDetailData> transdetailData = new List<TransDetailData>();
            try
            {
                // Joins each trans_detail row to its transactions row. It keeps only rows whose
                // transaction matches the literal source type, reversal indicator and batch number
                // and has a positive disc_spread_type, whose paid_amt is still null, and whose
                // source_id equals the argument.
                string sql = "SELECT " + ColumnNames + " from trans_detail td inner join transactions tr" + @"
	                            on td.trans_id = tr.trans_id		                            
                                where  tr.source_type = 'V' and tr.disc_reversal_ind = 'N' and tr.disc_spread_type > 0 and tr.batch_nbr = 'ADIS'
                                and td.paid_amt is null  and tr.source_id = @encounterId";

                SmartParam[] parameters = new SmartParam[1];

                // The SQL names this placeholder @encounterId, so the sourceId argument is bound
                // under that name; renaming either side means renaming the other.
                parameters[0] = new SmartParam("@encounterId", sourceId);

                if (_dbClient != null)
                {
                    transdetailData = ExecuteRead(sql, _dbClient, parameters);
                }
                else
                {
                    using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        transdetailData = ExecuteRead(sql, client, parameters);
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
            // Returns an empty list, not null, when no rows match.
            return transdetailData;
        }

        #endregion

        #region Helper Methods

        /// <summary>
        /// Reports whether trans_detail has at least one row for the charge id. It loads the
        /// matching charge_id values into a SmartDataTable and checks Count, so a charge with
        /// several rows still returns true.
        /// </summary>
        private bool ChargeExists(Guid chargeId)
        {
            string sql = @"SELECT charge_id FROM trans_detail WHERE charge_id= @ChargeId";
            List<SmartParam> parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@ChargeId", chargeId));

            if (_dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable chargeRow = new GalraNo.Data.SmartDataTable(sql, client, parameters.ToArray()))
                    {
                        if (chargeRow.Count <= 0)
                        {
                            return false;
                        }
                        else
                        {
                            return true;
                        }
                    }
                }
            }
            else
            {
                using (SmartDataTable chargeRow = new GalraNo.Data.SmartDataTable(sql, _dbClient, parameters.ToArray()))
                {
                    if (chargeRow.Count <= 0)
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
            }
        }


        /// <summary>
        /// Builds a SELECT of ColumnNames from trans_detail td and appends the where fragment
        /// unchanged after WHERE; a null or empty fragment returns every row. Values belong in the
        /// parameters, which are handed on as they are to ExecuteRead.
        /// </summary>
        private IEnumerable<TransDetailData> Read(string @where, params SmartParam[] parameters)
        {
            string sql = "SELECT " + ColumnNames + " from trans_detail td ";

            if (!string.IsNullOrEmpty(@where))
            {
                sql += " WHERE " + @where;
            }

            List<TransDetailData> transdetailData = new List<TransDetailData>();

            if (_dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    transdetailData = ExecuteRead(sql, client, parameters);
                }
            }
            else
            {
                transdetailData = ExecuteRead(sql, _dbClient, parameters);
            }

            return transdetailData;
        }

        /// <summary>
        /// Maps the row the reader is on to a TransDetailData by column name. The four amount
        /// columns are read as nullable decimals, and DiscPercent is kept as a string. The reader
        /// must already be on a row, as it is inside ExecuteRead's loop after Read returns true.
        /// </summary>
        private TransDetailData FromReader(SmartDataReader reader)
        {
            TransDetailData transdetailData = new TransDetailData
            {
                SystemChargeCode = reader["system_charge_code"].GetString(),
                TransId = reader["trans_id"].GetSysGuidSafe(),
                ChargeId = reader["charge_id"].GetSysGuidSafe(),
                PracticeId = reader["practice_id"].GetString(),
                SourceId = reader["source_id"].GetSysGuidSafe(),
                SourceType = reader["source_type"].GetString(),
                Description = reader["description"].GetString(),
                AllowedAmt = reader["allowed_amt"].GetNullableDecimal(),
                PaidAmt = reader["paid_amt"].GetNullableDecimal(),
                AdjustAmt = reader["adj_amt"].GetNullableDecimal(),
                TransStatus = reader["trans_status"].GetString(),
                Reason = reader["reason"].GetSysGuidSafe(),
                PostIndicator = reader["post_ind"].GetIndicatorSafe(),
                RebillIndicator = reader["rebill_ind"].GetIndicatorSafe(),
                ReasonCodesDisplayOnly = reader["reason_codes_display_only"].GetString(),
                DeductAmt = reader["deduct_amt"].GetNullableDecimal(),
                Note = reader["note"].GetString(),
                CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe(),
                CreatedBy = reader["created_by"].GetInt32(),
                ModifyTimestamp = reader["modify_timestamp"].GetDateTimeSafe(),
                ModifiedBy = reader["modified_by"].GetInt32(),
                OutsourceAgencyId = reader["outsource_agency_id"].GetSysGuidSafe(),
                BudgetId = reader["budget_id"].GetSysGuidSafe(),
                OptikOrderId = reader["optik_order_id"].GetSysGuidSafe(),
                LnLvlRemarks = reader["ln_lvl_remarks"].GetString(),
                ClmRsnCdDisplayOnly = reader["clm_rsn_cd_display_only"].GetString(),
                DiscPercent = reader["disc_percent"].GetString()
            };
            return transdetailData;
        }

        /// <summary>
        /// Runs the query and copies every row into a list before the reader is disposed. Callers
        /// therefore get a complete in-memory result that outlives both the reader and any per-call
        /// client disposed right after this returns.
        /// </summary>
        private List<TransDetailData> ExecuteRead(string sql, DatabaseClient client, SmartParam[] parameters)
        {
            List<TransDetailData> transdetailDatas = new List<TransDetailData>();
            using (SmartDataReader reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    transdetailDatas.Add(FromReader(reader));
                }
            }
            return transdetailDatas;
        }

        #endregion
        
    }
}
