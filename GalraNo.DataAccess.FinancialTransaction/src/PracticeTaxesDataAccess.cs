/*
 * Loads practice_tax settings for one practice or for all practices. These are tax library ids and
 * the indicators that control how tax charges are applied, summarized, rolled up and shown. Get
 * guards against an empty id and then passes a WHERE fragment to Read. Read uses the injected
 * DatabaseClient, or opens and disposes one on InstanceMgr.ProcessInstance, and ExecuteRead turns
 * each row into a PracticeTaxesData through FromReader.
 */
namespace GalraNo.DataAccess.FinancialTransaction
{
    using GalraNo.Contract.FinancialTransaction;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Data.Interfaces.DataAccess.FinancialTransaction;
    using System.Collections.Generic;
    using System.Linq;

    public class PracticeTaxesDataAccess : IPracticeTaxesDataAccess
    {
        /// <summary>
        /// Null unless injected; when set, it is used for every query and left open.
        /// </summary>
        private DatabaseClient _dbClient;

        public PracticeTaxesDataAccess()
        {
        }

        public PracticeTaxesDataAccess(DatabaseClient dbClient)
        {
            this._dbClient = dbClient;
        }

        /// <summary>
        /// A null or empty practiceId returns null at once, without touching the database.
        /// Otherwise null is still returned when no row matches.
        /// </summary>
        public PracticeTaxesData Get(string practiceId)
        {
            if (string.IsNullOrEmpty(practiceId))
            {
                return null;
            }

            return this.Read("practice_id = @practice_id", new SmartParam("@practice_id", practiceId))
                        .FirstOrDefault();
        }

        public IEnumerable<PracticeTaxesData> GetAll()
        {
            return this.Read(string.Empty);
        }

        /// <summary>
        /// Rows are copied into a list before a locally opened client is disposed, so the returned
        /// sequence does not depend on an open reader.
        /// </summary>
        private IEnumerable<PracticeTaxesData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<PracticeTaxesData>();

            if (this._dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = this.ExecuteRead(where, parameters, client);
                }
            }
            else
            {
                ret = this.ExecuteRead(where, parameters, this._dbClient);
            }

            return ret;
        }

        private List<PracticeTaxesData> ExecuteRead(string where, SmartParam[] parameters, DatabaseClient client)
        {
            var ret = new List<PracticeTaxesData>();
            // baseSql is the full unfiltered SELECT; GetAll's empty where leaves it unchanged.
            var baseSql = "SELECT " + this.ColumnNames + " from practice_tax ";
            var sql = baseSql;
            if (!string.IsNullOrEmpty(where))
            {
                sql = sql + " WHERE " + where;
            }

            using (SmartDataReader reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    ret.Add(this.FromReader(reader));
                }
            }

            return ret;
        }

        private PracticeTaxesData FromReader(SmartDataReader reader)
        {
            // Columns are read by name, so their order here need not match ColumnNames, but every
            // name read here must appear in it.
            PracticeTaxesData data = new PracticeTaxesData
            {
                PracticeId = reader["practice_id"].GetString(),
                EnableTaxChargesIndicator = reader["enable_tx_charges_ind"].GetBooleanSafe(),
                TaxRateLibraryId = reader["tax_rate_library_id"].GetSysGuidSafe(),
                EnableTaxExemptionIndicator = reader["tx_exmpt_ind"].GetBooleanSafe(),
                TaxExemptionLibraryId = reader["tx_exmpt_lib_id"].GetSysGuidSafe(),
                ApplyTaxesByRxStatusIndicator = reader["apply_tx_rx_status_ind"].GetBooleanSafe(),
                ApplyTaxChargesAtLineItemIndicator = reader["apply_tx_by_line_ind"].GetBooleanSafe(),
                SummarizeTaxesWithLineItemsIndicator = reader["summarize_tx_by_line_ind"].GetBooleanSafe(),
                RollUpTaxChargesOnCorrespIndicator = reader["rollup_tx_on_corresp_ind"].GetBooleanSafe(),
                RollUpCaption = reader["rollup_caption"].GetString(),
                HideTaxChargesOnClaimsIndicator = reader["hide_tx_charges_claims_ind"].GetBooleanSafe(),
                UseMasterTaxFileIndicator = reader["use_master_tx_file_ind"].GetBooleanSafe()
            };

            return data;
        }

        /// <summary>
        /// Built by joining fragments that each carry their own spaces and trailing comma. The last
        /// entry has no comma, so the list ends cleanly before FROM.
        /// </summary>
        private string ColumnNames
        {
            get
            {
                return @" practice_id, " +
                        " enable_tx_charges_ind, " +
                        " tax_rate_library_id, " +
                        " tx_exmpt_ind, " +
                        " tx_exmpt_lib_id, " +
                        " apply_tx_rx_status_ind, " +
                        " apply_tx_by_line_ind, " +
                        " summarize_tx_by_line_ind, " +
                        " rollup_tx_on_corresp_ind, " +
                        " rollup_caption, " +
                        " use_master_tx_file_ind, " +
                        " hide_tx_charges_claims_ind ";
            }
        }
    }
}
