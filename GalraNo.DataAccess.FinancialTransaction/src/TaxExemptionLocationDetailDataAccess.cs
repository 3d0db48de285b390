/*
 * Reads tax exemption detail rows for a library and code from tax_exempt_loc_detail and turns each
 * row into a TaxExemptionLocationDetailData. Get and GetAll build only a WHERE fragment and pass
 * it to Read, which adds the shared SELECT and column list. GetByLocation writes its full query,
 * with an EXISTS check against tax_exempt_loc_xref. Every query ends in ExecuteRead, which streams
 * rows through FromReader. A DatabaseClient passed to the constructor is used for every call and
 * never disposed here; without one, each call opens and disposes its own client from
 * InstanceMgr.ProcessInstance.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.Linq;
using System.Text;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using GalraNo.Core;


namespace GalraNo.DataAccess.FinancialTransaction
{
    public class TaxExemptionLocationDetailDataAccess
        : ITaxExemptionLocationDetailDataAccess
    {
        #region Private Members
        /// <summary>
        /// Client supplied by the caller. It is null after the parameterless constructor, and then
        /// every read opens a fresh client of its own.
        /// </summary>
        private DatabaseClient _dbClient;
        /// <summary>
        /// Column list shared by both SELECT statements. Its leading and trailing spaces let it be
        /// concatenated between SELECT and from without extra padding. FromReader looks columns up
        /// by name, so renaming one here must be matched there.
        /// </summary>
        private string ColumnNames = " library_id,  sim_code_id,  effective_date,  expiration_date,  tax1_ind,  tax1_sim_code_id,  tax1_rate_pct,  tax2_ind,  tax2_sim_code_id,  tax2_rate_pct,  tax3_ind,  tax3_sim_code_id,  tax3_rate_pct,  tax4_ind,  tax4_sim_code_id,  tax4_rate_pct ";
        #endregion Private Members

        #region Constructor
        public TaxExemptionLocationDetailDataAccess()
        {

        }

        /// <summary>
        /// Reads made through this instance run on the given client, and the caller keeps owning
        /// and disposing it.
        /// </summary>
        public TaxExemptionLocationDetailDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        #endregion
        #region  Public Members
        public TaxExemptionLocationDetailData Get(Guid libraryId, string simCode, DateTime effectiveDate)
        {

            // Matches rows whose range covers the given day, with both ends inclusive, so a row
            // whose effective_date and expiration_date both equal the day still matches. Both date
            // parameters carry the same value, effectiveDate formatted as yyyyMMdd, whatever their
            // names say.
            string where = @" library_id = @libraryId
                            and sim_code_id = @cpt4CodeId 
                            AND effective_date <= @expirationDate
                            AND expiration_date >= @effectiveDate";

            // FirstOrDefault gives null when no row covers the day. No ORDER BY is added, so when
            // ranges overlap, the row returned depends on the order the database returns them in.
            return Read(where, new SmartParam[]{
                                                            new SmartParam("@libraryId", libraryId),
                                                            new SmartParam("@cpt4CodeId", simCode),
                                                            new SmartParam("@expirationDate", effectiveDate.ToString("yyyyMMdd")),
                                                            new SmartParam("@effectiveDate", effectiveDate.ToString("yyyyMMdd"))}).FirstOrDefault();
        }

        /// <summary>
        /// Works like Get, but a detail row counts only if tax_exempt_loc_xref also has a row for
        /// this location, with the same library and code, whose own range covers the same day. The
        /// two ranges are checked independently, each inclusive through BETWEEN.
        /// </summary>
        public TaxExemptionLocationDetailData GetByLocation(Guid locationId, Guid libraryId, string simCode, DateTime effectiveDate)
        {
            List<TaxExemptionLocationDetailData> list = new List<TaxExemptionLocationDetailData>();

            string sql = @"SELECT " + ColumnNames + @" from tax_exempt_loc_detail 
                        WHERE library_id = @libraryId
                            AND sim_code_id = @simCodeId
                            and @effectiveDate1 between effective_date and expiration_date
                            and exists (select * from  tax_exempt_loc_xref xref 
                                where xref.location_id=@locationId
                                and @effectiveDate2 between xref.effective_date and xref.expiration_date 
                                and xref.sim_code_id = tax_exempt_loc_detail.sim_code_id 
                                and xref.library_id = tax_exempt_loc_detail.library_id)";

            // The same date string is bound twice because the query uses it in two places under
            // different parameter names.
            SmartParam[] param = new SmartParam[]{  new SmartParam("@libraryId", libraryId), 
                                                    new SmartParam("@locationId", locationId), 
                                                    new SmartParam("@simCodeId", simCode), 
                                                    new SmartParam("@effectiveDate1", effectiveDate.ToString("yyyyMMdd")), 
                                                    new SmartParam("@effectiveDate2", effectiveDate.ToString("yyyyMMdd"))};

            try
            {
                // Picks the client the same way Read does: a client created here is disposed when
                // the using block ends, and the injected one is left open.
                if (_dbClient == null)
                {
                    using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        list = ExecuteRead(list, sql, client, param);
                    }
                }
                else
                {
                    list = ExecuteRead(list, sql, _dbClient, param);
                }
            }
            catch (Exception)
            {
                throw;
            }
            // Null when no detail row and location link both match.
            return list.FirstOrDefault();
        }

        public IEnumerable<TaxExemptionLocationDetailData> GetAll()
        {
            // An empty where makes Read skip the WHERE clause, so every row in the table comes
            // back.
            return Read(string.Empty);
        }
        #endregion
        #region Private Methods
        /// <summary>
        /// Assembles SELECT, the column list and an optional WHERE. The where text is inserted as
        /// given, and values reach the query only through the parameters array.
        /// </summary>
        private IEnumerable<TaxExemptionLocationDetailData> Read(string where, params SmartParam[] parameters)
        {
            List<TaxExemptionLocationDetailData> list = new List<TaxExemptionLocationDetailData>();

            string sql = @"SELECT " + ColumnNames + " from tax_exempt_loc_detail ";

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
        /// Appends rows to the list it is given and returns that same list. The reader is disposed
        /// when the loop ends or when mapping a row throws.
        /// </summary>
        List<TaxExemptionLocationDetailData> ExecuteRead(List<TaxExemptionLocationDetailData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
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
        /// Copies the library id, the code (into Cpt4CodeId), the date range and the four tax
        /// indicators, using the Safe getters for the id, dates and indicators.
        /// </summary>
        private TaxExemptionLocationDetailData FromReader(SmartDataReader reader)
        {
            TaxExemptionLocationDetailData data = new TaxExemptionLocationDetailData()
            {
                LibraryId = ((NGValue)reader["library_id"]).GetSysGuidSafe(),
                Cpt4CodeId = ((NGValue)reader["sim_code_id"]).GetString(),
                EffectiveDate = ((NGValue)reader["effective_date"]).GetDateTimeSafe(),
                ExpirationDate = ((NGValue)reader["expiration_date"]).GetDateTimeSafe(),
                Tax1Indicator = ((NGValue)reader["tax1_ind"]).GetBooleanSafe(),
                Tax2Indicator = ((NGValue)reader["tax2_ind"]).GetBooleanSafe(),
                Tax3Indicator = ((NGValue)reader["tax3_ind"]).GetBooleanSafe(),
                Tax4Indicator = ((NGValue)reader["tax4_ind"]).GetBooleanSafe()
            };
            return data;
        }
        #endregion
    }
}
