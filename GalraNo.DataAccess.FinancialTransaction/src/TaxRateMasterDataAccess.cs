/*
 * Reads tax rate master rows from the database into TaxRateMasterData objects, along with the
 * payer ids and service item ids linked to a tax rate. Each public method builds a parameterized
 * query. It runs the query on the DatabaseClient passed to the constructor, or, if none was
 * passed, on a client it opens for that one call and disposes afterwards. Private Execute helpers
 * walk the rows with a SmartDataReader. FromReader maps each row by column name, so every query it
 * serves must return each column listed in ColumnNames. The date lookups keep rows whose effective
 * date is on or before the service date, whose expiration date is on or after it, and whose
 * delete_ind is 'N'.
 */
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class TaxRateMasterDataAccess : ITaxRateMasterDataAccess
    {
        #region Contractor
        /// <summary>
        /// Stays null when the parameterless constructor is used; every public method checks it and
        /// then opens its own client. When a client is supplied, it serves every call, and this
        /// class never disposes it, so its lifetime belongs to the caller.
        /// </summary>
        private DatabaseClient _dbClient;
        public TaxRateMasterDataAccess()
        {
        }
        public TaxRateMasterDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        #endregion
        #region Methods

        /// <summary>
        /// Returns the first matching row in ascending seq_nbr order, or null if no active rate
        /// covers the service date. The TaxRateMasterData created below is always replaced by
        /// ExecuteGetTop's result, so a caller cannot rely on getting a non-null object.
        /// </summary>
        public TaxRateMasterData GetTop(System.Guid libraryId, System.DateTime serviceDate)
        {
            var ret = new TaxRateMasterData();

            var parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@libraryId", libraryId));
            // The same yyyyMMdd date is bound under two names because the query uses it in two
            // separate comparisons. Both comparisons are inclusive, so a rate whose expiration
            // date equals the service date still matches.
            parameters.Add(new SmartParam("@ServiceDate1", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@ServiceDate2", new NGValue(serviceDate).GetDateInyyyyMMdd()));

            // A client opened here is disposed as soon as the query finishes, so the returned
            // object must not depend on the connection.
            if (this._dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteGetTop(dbClient, parameters.ToArray());
                }
            }
            else
            {
                ret = ExecuteGetTop(this._dbClient, parameters.ToArray());
            }
            return ret;
        }

        /// <summary>
        /// Returns every active rate covering the service date, ordered by seq_nbr. An empty list
        /// means nothing matched. The list's first element is the row GetTop would return.
        /// </summary>
        public IEnumerable<TaxRateMasterData> Get(System.Guid libraryId, System.DateTime serviceDate)
        {
            var ret = new List<TaxRateMasterData>();

            // The select list is *, so the string.Format call does not insert ColumnNames.
            // FromReader still finds its columns by name, as long as tax_rate_mstr contains all of
            // them.
            string sql = string.Format(@"SELECT * FROM tax_rate_mstr                
                            WHERE library_id = @libraryId AND eff_date <= @ServiceDate1 AND exp_date >= @ServiceDate2 and delete_ind='N'
                            ORDER BY seq_nbr", ColumnNames);

            var parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@libraryId", libraryId));
            parameters.Add(new SmartParam("@ServiceDate1", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@ServiceDate2", new NGValue(serviceDate).GetDateInyyyyMMdd()));

            if (this._dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteGet(ret, sql, dbClient, parameters.ToArray());
                }
            }
            else
            {
                ret = ExecuteGet(ret, sql, this._dbClient, parameters.ToArray());
            }


            return ret;
        }

        /// <summary>
        /// Passes an empty filter, so Read adds no WHERE clause. Rows come back whatever their
        /// dates or delete_ind and in no guaranteed order.
        /// </summary>
        public IEnumerable<TaxRateMasterData> GetAll()
        {
            return Read(string.Empty);
        }

        /// <summary>
        /// Lists the payer ids stored against one tax rate. An unknown taxRateID simply gives an
        /// empty list.
        /// </summary>
        public IEnumerable<Guid> ValidPayers(Guid taxRateID)
        {
            string query = "SELECT payer_id from tax_rate_valid_payers where tax_rate_id=@TaxRateId";
            List<Guid> ret = new List<Guid>();

            var parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@TaxRateId", taxRateID));

            if (this._dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteValidPayers(ret, query, dbClient, parameters.ToArray());
                }
            }
            else
            {
                ret = ExecuteValidPayers(ret, query, this._dbClient, parameters.ToArray());
            }

            return ret;
        }

        /// <summary>
        /// Lists the service_item_id values stored against one tax rate, as strings. An unknown id
        /// gives an empty list.
        /// </summary>
        public IEnumerable<string> ValidSims(Guid taxRateID)
        {
            string query = "SELECT service_item_id from tax_rate_valid_sims where tax_rate_id=@TaxRateId";
            List<string> ret = new List<string>();

            var parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@TaxRateId", taxRateID));

            if (this._dbClient == null)
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteValidSims(ret, query, dbClient, parameters.ToArray());
                }
            }
            else
            {
                ret = ExecuteValidSims(ret, query, this._dbClient, parameters.ToArray());
            }

            return ret;
        }

        #endregion

        #region Private Methods

        #region Get

        /// <summary>
        /// Adds every row the reader returns to a list and then takes its first element, so no rows
        /// yields null.
        /// </summary>
        private TaxRateMasterData ExecuteGetTop(DatabaseClient dbClient, SmartParam[] parameters)
        {
            var ret = new List<TaxRateMasterData>();

            // ColumnNames begins with a space, which separates "1" from the first column name and
            // gives "SELECT Top 1 library_id, ...".
            string sql = string.Format(@"SELECT Top 1{0} FROM tax_rate_mstr                
                            WHERE library_id = @libraryId AND eff_date <= @ServiceDate1 AND exp_date >= @ServiceDate2 and delete_ind='N'
                            ORDER BY seq_nbr", ColumnNames);

            using (SmartDataReader reader = new SmartDataReader(sql, dbClient, parameters.ToArray()))
            {
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }
            return ret.FirstOrDefault();
        }

        /// <summary>
        /// Appends to the list the caller passed in and returns that same list, so rows are added
        /// after anything the list already holds.
        /// </summary>
        private List<TaxRateMasterData> ExecuteGet(List<TaxRateMasterData> ret, string sql, DatabaseClient dbClient, SmartParam[] parameters)
        {
            using (SmartDataReader reader = new SmartDataReader(sql, dbClient, parameters))
            {
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }

            return ret;
        }


        #endregion


        private IEnumerable<TaxRateMasterData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<TaxRateMasterData>();

            string sql = "SELECT " + ColumnNames + " from tax_rate_mstr ";

            if (!string.IsNullOrEmpty(where))
            {
                sql += " WHERE " + where;
            }

            try
            {
                if (this._dbClient == null)
                {
                    using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        // Read fills ret in place through ExecuteRead, so the list returned is the
                        // one created above.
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
        /// Same loop as ExecuteGet, used by Read for its dynamically built query.
        /// </summary>
        private List<TaxRateMasterData> ExecuteRead(List<TaxRateMasterData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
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

        private List<Guid> ExecuteValidPayers(List<Guid> ret, string sql, DatabaseClient dbClient, SmartParam[] parameters)
        {
            using (SmartDataReader reader = new SmartDataReader(sql, dbClient, parameters))
            {
                while (reader.Read())
                {
                    // The value returned by GetGuid is passed through Guid.Parse. A value that
                    // cannot be parsed throws, and that stops the whole read.
                    ret.Add(Guid.Parse(((NGValue)reader["payer_id"]).GetGuid()));
                }
            }
            return ret;
        }

        private List<string> ExecuteValidSims(List<string> ret, string sql, DatabaseClient dbClient, SmartParam[] parameters)
        {
            using (SmartDataReader reader = new SmartDataReader(sql, dbClient, parameters))
            {
                while (reader.Read())
                {
                    // Values are kept as strings exactly as GetString returns them; no parsing is
                    // done.
                    ret.Add(((NGValue)reader["service_item_id"]).GetString());
                }
            }
            return ret;
        }

        /// <summary>
        /// Every column read here must appear in the query's select list. If a column is added to
        /// ColumnNames, its mapping must be added here, and the reverse.
        /// </summary>
        private TaxRateMasterData FromReader(SmartDataReader reader)
        {
            TaxRateMasterData o = new TaxRateMasterData();
            {
                o.LibraryId = ((NGValue)reader["library_id"]).GetSysGuidSafe();
                o.TaxRateId = ((NGValue)reader["tax_rate_id"]).GetSysGuidSafe();
                o.EffectiveDate = ((NGValue)reader["eff_date"]).GetDateTimeSafe();
                o.ExpirationDate = ((NGValue)reader["exp_date"]).GetDateTimeSafe();
                o.Description = ((NGValue)reader["description"]).GetString();
                o.Cpt4CodeId = ((NGValue)reader["cpt4_code_id"]).GetString();
                o.TaxRatePerc = ((NGValue)reader["tax_rate_perc"]).GetDecimalSafe();
                o.DeleteIndicator = ((NGValue)reader["delete_ind"]).GetBooleanSafe();
                o.PayerExcludeIndicator = ((NGValue)reader["payer_exclude_ind"]).GetBooleanSafe();
                o.SimExcludeIndicator = ((NGValue)reader["sim_exclude_ind"]).GetBooleanSafe();
                o.IncludeSelfPayEncounterIndicator = ((NGValue)reader["include_self_pay_enc_ind"]).GetBooleanSafe();
                o.SelfPayEncounterMode = ((NGValue)reader["self_pay_enc_mode"]).GetString();
                o.SeqNumber = ((NGValue)reader["seq_nbr"]).GetInt32();
                o.CreateTimestamp = ((NGValue)reader["create_timestamp"]).GetDateTimeSafe();
                o.CreatedBy = ((NGValue)reader["created_by"]).GetInt32();
                o.ModifyTimestamp = ((NGValue)reader["modify_timestamp"]).GetDateTimeSafe();
                o.ModifiedBy = ((NGValue)reader["modified_by"]).GetInt32();
                o.Addtl1TaxRateIndicator = ((NGValue)reader["addtl1_tax_rate_ind"]).GetBooleanSafe();
                o.Addtl1TaxRatePerc = ((NGValue)reader["addtl1_tax_rate_perc"]).GetDecimalSafe();
                o.Addtl1Cpt4CodeId = ((NGValue)reader["addtl1_cpt4_code_id"]).GetString();
                o.Addtl2TaxRateIndicator = ((NGValue)reader["addtl2_tax_rate_ind"]).GetBooleanSafe();
                o.Addtl2TaxRatePerc = ((NGValue)reader["addtl2_tax_rate_perc"]).GetDecimalSafe();
                o.Addtl2Cpt4CodeId = ((NGValue)reader["addtl2_cpt4_code_id"]).GetString();
                o.Addtl3TaxRateIndicator = ((NGValue)reader["addtl3_tax_rate_ind"]).GetBooleanSafe();
                o.Addtl3TaxRatePerc = ((NGValue)reader["addtl3_tax_rate_perc"]).GetDecimalSafe();
                o.Addtl3Cpt4CodeId = ((NGValue)reader["addtl3_cpt4_code_id"]).GetString();
                o.UseLocationTaxMasterIndicator = ((NGValue)reader["use_location_tax_mstr_ind"]).GetBooleanSafe();
            }

            return o;
        }

        /// <summary>
        /// Built as a single string with a leading space so it can follow "SELECT" or "Top 1"
        /// directly; see ExecuteGetTop.
        /// </summary>
        private string ColumnNames
        {
            get
            {
                return " library_id,  tax_rate_id,  eff_date,  exp_date,  description,  cpt4_code_id,  tax_rate_perc,  delete_ind,  payer_exclude_ind,  sim_exclude_ind,  include_self_pay_enc_ind,  self_pay_enc_mode,  seq_nbr,  create_timestamp,  created_by,  modify_timestamp,  modified_by,  addtl1_tax_rate_ind,  addtl1_tax_rate_perc,  addtl1_cpt4_code_id,  addtl2_tax_rate_ind,  addtl2_tax_rate_perc,  addtl2_cpt4_code_id,  addtl3_tax_rate_ind,  addtl3_tax_rate_perc,  addtl3_cpt4_code_id,  use_location_tax_mstr_ind";
            }
        }
        #endregion
    }
}
