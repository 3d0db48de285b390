/*
 * Writes tax rate log rows to tax_rate_log: Add inserts one row, UpdateTaxRateLog rewrites the
 * rate-related columns of the rows for a charge, and Delete removes the rows for a charge. Each
 * public method picks a client the same way. With no injected DatabaseClient, it opens one from
 * InstanceMgr.ProcessInstance and wraps the statement in a begin/commit transaction; on any
 * exception it rolls back and rethrows. With an injected client it only runs the statement,
 * leaving transaction control and disposal to the caller. The private Execute methods hold the SQL
 * and parameter lists and do no transaction work of their own.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using GalraNo.Core;
using System.Data;


namespace GalraNo.DataAccess.FinancialTransaction
{
    public class TaxRateLogDataAccess
        : ITaxRateLogDataAccess
    {
        #region Private Members
        /// <summary>
        /// Null after the parameterless constructor, which makes each public method open, use and
        /// dispose its own client.
        /// </summary>
        private DatabaseClient _dbClient;
        #endregion Private Members

        #region Constructor
        public TaxRateLogDataAccess()
        {
        }

        /// <summary>
        /// Statements run through this instance execute on the caller's client, inside whatever
        /// transaction the caller has open on it.
        /// </summary>
        public TaxRateLogDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        #endregion

        #region Public Members
        /// <summary>
        /// On the self-owned path the insert commits on its own. A failure rolls back, and the
        /// original exception then propagates to the caller.
        /// </summary>
        public void Add(TaxRateLogData taxRateLogData)
        {
            if (_dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    try
                    {
                        dbClient.BeginSmartTransaction();
                        ExecuteAddTaxRateLog(taxRateLogData, dbClient);
                        dbClient.CommitSmartTransaction();
                    }
                    catch
                    {
                        // Rollback runs before the rethrow so the transaction is closed before the
                        // using block disposes the client. If the rollback itself throws, that
                        // exception replaces the original one.
                        dbClient.RollbackSmartTransaction();
                        throw;
                    }

                }
            }
            else
            {
                // No transaction is started here; the insert runs in whatever transaction state
                // the caller's client has.
                ExecuteAddTaxRateLog(taxRateLogData, _dbClient);
            }
        }

        /// <summary>
        /// A null charge does nothing on either path.
        /// </summary>
        public void Delete(ChargeData taxCharge)
        {
            if (taxCharge != null)
            {
                if (_dbClient == null)
                {
                    using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        try
                        {
                            // An empty ChargeId skips the delete, and no transaction is opened.
                            // This check is made only on this branch; the injected-client branch
                            // below deletes by whatever ChargeId the charge holds.
                            if (!taxCharge.ChargeId.Equals(Guid.Empty))
                            {
                                dbClient.BeginSmartTransaction();
                                ExecuteDeleteTaxRateLog(taxCharge, dbClient);
                                dbClient.CommitSmartTransaction();
                            }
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
                    ExecuteDeleteTaxRateLog(taxCharge, _dbClient);
                }
            }
        }

        /// <summary>
        /// Same transaction handling as Add: its own transaction on a self-opened client, plain
        /// execution on an injected one.
        /// </summary>
        public void UpdateTaxRateLog(TaxRateLogData taxRateLogData)
        {
            if (_dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {

                    try
                    {
                        dbClient.BeginSmartTransaction();
                        ExecuteUpdateTaxRateLog(taxRateLogData, dbClient);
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
                ExecuteUpdateTaxRateLog(taxRateLogData, _dbClient);
            }
        }
        #endregion Public Members

        #region Private Method
        /// <summary>
        /// Inserts one row of 22 columns, each bound to a parameter of matching name. A column
        /// added to the INSERT needs a matching entry in parms.
        /// </summary>
        private void ExecuteAddTaxRateLog(TaxRateLogData taxRateLogData, DatabaseClient dbClient)
        {

            string sql =
                @"INSERT INTO tax_rate_log
                    (tax_rate_log_id, practice_id, source_id, link_id,
                    charge_id, process_type, person_id, cpt4_code_id,
                    service_item_id, service_item_lib_id, payer_id,
                    tax_rate_lib_id, tax_rate_id, eff_date, exp_date,
                    tax_rate_percent, charge_amt, addtl_tax_ind,
                    create_timestamp, created_by, modify_timestamp, modified_by)
                    VALUES
                    (@TaxRateLogId, @PracticeId, @SourceId, @LinkId,
                    @ChargeId, @ProcessType, @PersonId, @Cpt4CodeId,
                    @ServiceItemId, @ServiceItemLibId, @PayerId,
                    @TaxRateLibId, @TaxRateId, @EffDate, @ExpDate,
                    @TaxRatePercent, @ChargeAmt, @AddtlTaxInd,
                    @CreateTimestamp, @CreatedBy, @ModifyTimestamp, @ModifiedBy)";

            List<SmartParam> parms = new List<SmartParam>();
            parms.Add(new SmartParam("@TaxRateLogId", taxRateLogData.TaxRateLogId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@PracticeId", taxRateLogData.PracticeId, DBCommand.DbDataTypes.DBVarChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@SourceId", taxRateLogData.SourceId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@LinkId", taxRateLogData.LinkId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));

            parms.Add(new SmartParam("@ChargeId", taxRateLogData.ChargeId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@ProcessType", taxRateLogData.ProcessType, DBCommand.DbDataTypes.DBVarChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@PersonId", taxRateLogData.PersonId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@Cpt4CodeId", taxRateLogData.Cpt4CodeId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));

            parms.Add(new SmartParam("@ServiceItemId", taxRateLogData.ServiceItemId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@ServiceItemLibId", taxRateLogData.ServiceItemLibId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@PayerId", taxRateLogData.PayerId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));

            parms.Add(new SmartParam("@TaxRateLibId", taxRateLogData.TaxRateLibId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@TaxRateId", taxRateLogData.TaxRateId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));

            // Both range dates go through Utilities.FormatDateToString and are sent typed as
            // DBDate.
            parms.Add(new SmartParam("@EffDate", Utilities.FormatDateToString(taxRateLogData.EffDate), DBCommand.DbDataTypes.DBDate, ParameterDirection.Input));
            parms.Add(new SmartParam("@ExpDate", Utilities.FormatDateToString(taxRateLogData.ExpDate), DBCommand.DbDataTypes.DBDate, ParameterDirection.Input));

            parms.Add(new SmartParam("@TaxRatePercent", taxRateLogData.TaxRatePercent, DBCommand.DbDataTypes.DBDecimal, ParameterDirection.Input));
            parms.Add(new SmartParam("@ChargeAmt", taxRateLogData.ChargeAmt, DBCommand.DbDataTypes.DBDecimal, ParameterDirection.Input));
            // The boolean flag is stored as the character 'Y' or 'N'; the update below uses the
            // same mapping.
            parms.Add(new SmartParam("@AddtlTaxInd", taxRateLogData.AddtlTaxInd ? 'Y' : 'N', DBCommand.DbDataTypes.DBVarChar, ParameterDirection.Input));
            // Both timestamps come from the local clock at insert time through two separate
            // DateTime.Now reads, so they can differ by a few ticks. These two parameters are
            // given no explicit database type.
            parms.Add(new SmartParam("@CreateTimestamp", System.DateTime.Now));
            parms.Add(new SmartParam("@CreatedBy", taxRateLogData.CreatedBy, DBCommand.DbDataTypes.DBString, ParameterDirection.Input));
            parms.Add(new SmartParam("@ModifyTimestamp", System.DateTime.Now));
            parms.Add(new SmartParam("@ModifiedBy", taxRateLogData.ModifiedBy, DBCommand.DbDataTypes.DBString, ParameterDirection.Input));

            dbClient.ExecuteNonQuery(sql, parms.ToArray());
        }

        /// <summary>
        /// Removes every tax_rate_log row with this charge_id, not just one. The affected row count
        /// is not checked, so zero matching rows passes silently.
        /// </summary>
        private void ExecuteDeleteTaxRateLog(ChargeData taxCharge, DatabaseClient dbClient)
        {

            string sql = "delete from tax_rate_log where charge_id=@ChargeId";
            SmartParam smartParam = new SmartParam("@ChargeId", taxCharge.ChargeId);

            dbClient.ExecuteNonQuery(sql, smartParam);
        }

        /// <summary>
        /// Updates every row with the given charge_id and sets ten columns. The log id, practice,
        /// source, link, person, code, service item, range dates and creation fields keep their
        /// stored values. If no row has the charge id, nothing changes and no error is raised here.
        /// </summary>
        private void ExecuteUpdateTaxRateLog(TaxRateLogData taxRateLogData, DatabaseClient dbClient)
        {

            string sql =
                @"UPDATE tax_rate_log SET
                             process_type = @ProcessType, 
                             service_item_lib_id = @ServiceItemLibId, 
                             payer_id = @PayerId,
                             tax_rate_lib_id = @TaxRateLibId, 
                             tax_rate_id = @TaxRateId,
                             tax_rate_percent = @TaxRatePercent, 
                             charge_amt = @ChargeAmt,
                             addtl_tax_ind = @AddtlTaxInd,
                             modify_timestamp = @ModifyTimestamp,
                             modified_by = @ModifiedBy
                         WHERE charge_id = @ChargeID";
            List<SmartParam> parms = new List<SmartParam>();
            // @ChargeID is the WHERE key; the remaining parameters feed the SET list.
            parms.Add(new SmartParam("@ChargeID", taxRateLogData.ChargeId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@ProcessType", taxRateLogData.ProcessType, DBCommand.DbDataTypes.DBVarChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@ServiceItemLibId", taxRateLogData.ServiceItemLibId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@PayerId", taxRateLogData.PayerId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@TaxRateLibId", taxRateLogData.TaxRateLibId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@TaxRateId", taxRateLogData.TaxRateId, DBCommand.DbDataTypes.DBChar, ParameterDirection.Input));
            parms.Add(new SmartParam("@TaxRatePercent", taxRateLogData.TaxRatePercent, DBCommand.DbDataTypes.DBDecimal, ParameterDirection.Input));
            parms.Add(new SmartParam("@ChargeAmt", taxRateLogData.ChargeAmt, DBCommand.DbDataTypes.DBDecimal, ParameterDirection.Input));
            parms.Add(new SmartParam("@AddtlTaxInd", taxRateLogData.AddtlTaxInd ? 'Y' : 'N', DBCommand.DbDataTypes.DBVarChar, ParameterDirection.Input));
            // modify_timestamp is taken from the local clock when the update runs, not from the
            // data object.
            parms.Add(new SmartParam("@ModifyTimestamp", System.DateTime.Now));
            parms.Add(new SmartParam("@ModifiedBy", taxRateLogData.ModifiedBy, DBCommand.DbDataTypes.DBString, ParameterDirection.Input));

            dbClient.ExecuteNonQuery(sql, parms.ToArray());
        }
        #endregion Private Method
    }
}
