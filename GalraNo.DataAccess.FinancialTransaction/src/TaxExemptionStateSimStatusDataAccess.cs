/*
 * Reads tax exemption status rows, keyed by library, state and code, from tax_exempt_st_sim_sts
 * and turns each into a TaxExemptionStateSimStatusData. All three public lookups pass a WHERE
 * fragment and parameters to Read. Read prepends the SELECT, picks a database client and hands off
 * to ExecuteRead, which maps each row with FromReader. An injected DatabaseClient is reused and
 * left open; without one, each call opens and disposes its own client from
 * InstanceMgr.ProcessInstance.
 */
using GalraNo.Contract.FinancialTransaction;
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.Linq;
using System.Text;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class TaxExemptionStateSimStatusDataAccess : ITaxExemptionStateSimStatusDataAccess
    {
        #region Private Members
        /// <summary>
        /// Null after the parameterless constructor, which makes Read open a client for each call.
        /// </summary>
        private DatabaseClient _dbClient;
        /// <summary>
        /// Shared column list for the SELECT. FromReader reads all seven of these columns by name,
        /// so the two must stay in step.
        /// </summary>
        private string ColumnNames = " library_id,  state,  sim_code_id,  effective_date,  expiration_date,  tax_exemption_always_ind,  tax_exemption_rx_on_file_ind ";
        #endregion Private Members

        #region Constructor
        public TaxExemptionStateSimStatusDataAccess()
        {

        }

        public TaxExemptionStateSimStatusDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        #endregion
        #region  Public Members
        public TaxExemptionStateSimStatusData Get(Guid libraryId, string state, string simCode, DateTime effectiveDate)
        {

            // Inclusive range check: a row matches when its effective_date is on or before the day
            // and its expiration_date is on or after it. Both date parameters are bound to the
            // same yyyyMMdd string of effectiveDate.
            string where = @"library_id = @libraryId
                            AND [state] = @state
                            AND sim_code_id =@simCode
                            AND effective_date <= @effectiveDate1
                            AND expiration_date >= @effectiveDate2";

            // Null when no row covers the day. There is no ORDER BY, so when several rows overlap,
            // which one comes first is up to the database.
            return Read(where, new SmartParam[]{
                                                            new SmartParam("@libraryId", libraryId),
                                                            new SmartParam("@state", state),
                                                            new SmartParam("@simCode", simCode),
                                                            new SmartParam("@effectiveDate1", effectiveDate.ToString("yyyyMMdd")),
                                                            new SmartParam("@effectiveDate2", effectiveDate.ToString("yyyyMMdd"))}).FirstOrDefault();
        }

        public IEnumerable<TaxExemptionStateSimStatusData> GetAll()
        {
            // An empty where leaves out the WHERE clause, returning the whole table.
            return Read(string.Empty);
        }

        /// <summary>
        /// Returns every row for the state, whatever the library, code or date range. An empty
        /// result is an empty sequence, not null.
        /// </summary>
        public IEnumerable<TaxExemptionStateSimStatusData> Get(string state)
        {
            return Read("State=@state", new SmartParam("@state", state));
        }

        #endregion
        #region Private Methods
        /// <summary>
        /// Builds the SELECT and appends the optional where text as given. It runs the query on the
        /// injected client, or on a client it opens and disposes itself.
        /// </summary>
        private IEnumerable<TaxExemptionStateSimStatusData> Read(string where, params SmartParam[] parameters)
        {
            List<TaxExemptionStateSimStatusData> list = new List<TaxExemptionStateSimStatusData>();

            string sql = @"SELECT " + ColumnNames + " from tax_exempt_st_sim_sts ";

            if (!string.IsNullOrEmpty(where))
            {
                sql = sql + " WHERE " + where;
            }

            try
            {
                if (_dbClient == null)
                {
                    using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        list = ExecuteRead(list, sql, client, parameters);
                    }
                }
                else
                {
                    list = ExecuteRead(list, sql, _dbClient, parameters);
                }
            }
            catch (Exception)
            {
                throw;
            }

            return list;
        }

        /// <summary>
        /// Adds every row the reader yields to the given list and returns that list. The reader is
        /// disposed on completion or on a mapping failure.
        /// </summary>
        List<TaxExemptionStateSimStatusData> ExecuteRead(List<TaxExemptionStateSimStatusData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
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

        /// <summary>
        /// Maps all seven selected columns. The two exemption flags become booleans through
        /// GetBooleanSafe.
        /// </summary>
        private TaxExemptionStateSimStatusData FromReader(SmartDataReader reader)
        {
            TaxExemptionStateSimStatusData data = new TaxExemptionStateSimStatusData()
            {
                LibraryId = ((NGValue)reader["library_id"]).GetSysGuidSafe(),
                State = ((NGValue)reader["state"]).GetString(),
                SimCode = ((NGValue)reader["sim_code_id"]).GetString(),
                EffectiveDate = ((NGValue)reader["effective_date"]).GetDateTimeSafe(),
                ExpirationDate = ((NGValue)reader["expiration_date"]).GetDateTimeSafe(),
                TaxExemptionAlwaysIndicator = ((NGValue)reader["tax_exemption_always_ind"]).GetBooleanSafe(),
                TaxExemptionRxOnFileIndicator = ((NGValue)reader["tax_exemption_rx_on_file_ind"]).GetBooleanSafe()
            };
            return data;
        }
        #endregion
    }
}
