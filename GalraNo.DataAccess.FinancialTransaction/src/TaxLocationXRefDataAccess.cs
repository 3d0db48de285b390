/*
 * Looks up the tax location row, with its four tax percentages, that matches a state, county, city
 * and zip on a service date. Get passes a WHERE fragment to Read. Read joins tax_location_xref to
 * the county entries of mstr_lists, appends the filter and a newest-first sort, then runs the
 * query through ExecuteRead and FromReader. An injected DatabaseClient is reused and not disposed;
 * otherwise a client is opened and disposed for each call.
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
  public class TaxLocationXRefDataAccess
    : ITaxLocationXRefDataAccess
    {
        #region Private Members
        private DatabaseClient _dbClient;
    #endregion Private Members

        #region Properties
        /// <summary>
        /// FromReader reads each of these columns by name, so the two lists must stay in step.
        /// </summary>
        private string ColumnNames
        {
            get { return "tax_location_id,zip,city,county_id,state,tax1_perc,tax2_perc,tax3_perc,tax4_perc"; }
        }
        #endregion
        #region Constructor
        public TaxLocationXRefDataAccess()
        {

        }

        public TaxLocationXRefDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        #endregion
        #region  Public Members
        /// <summary>
        /// All four location parts must match exactly, and the service date must fall inside the
        /// row's inclusive range. The row must also have delete_ind 'N'; rows flagged any other way
        /// are skipped. Null is returned when nothing matches.
        /// </summary>
        public TaxLocationXRefData Get(string state, Guid county, string city, string zip, DateTime serviceDate)
        {

            string where = @"tax_location_xref.zip=@zip and tax_location_xref.city=@city and tax_location_xref.county_id=@county and state=@state  AND effective_date <= @ServiceDate1 AND expiration_date >= @ServiceDate2 and tax_location_xref.delete_ind='N'";

            // Read sorts by row_timestamp descending, so when several rows qualify, FirstOrDefault
            // picks the most recently stamped one. The service date is converted once for each of
            // its two parameters.
            return Read(where, new SmartParam("@zip", zip), new SmartParam("@city", city), new SmartParam("@county", county), new SmartParam("@ServiceDate1", new NGValue(serviceDate).GetDateInyyyyMMdd()), new SmartParam("@ServiceDate2", new NGValue(serviceDate).GetDateInyyyyMMdd()), new SmartParam("@state", state)).FirstOrDefault();

        }

        #endregion
        #region Private Methods
        private IEnumerable<TaxLocationXRefData> Read(string where, params SmartParam[] parameters)
        {
            List<TaxLocationXRefData> list = new List<TaxLocationXRefData>();

            // Inner join on the county master list: an xref row whose county_id has no mstr_lists
            // item of type 'county' is left out of every result, even when all other filters
            // match.
            string sql = @"SELECT " + ColumnNames + " from tax_location_xref  join mstr_lists on mstr_lists.mstr_list_type='county' and mstr_lists.mstr_list_item_id = tax_location_xref.county_id  ";

            if (!string.IsNullOrEmpty(where))
            {
                sql = sql + " WHERE " + where;
            }

            try
            {
                // Appended after the optional WHERE so the clauses stay in the order SELECT,
                // WHERE, ORDER BY. Get relies on this newest-first order when it takes the first
                // row.
                sql += " ORDER BY tax_location_xref.row_timestamp desc ";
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
        /// Appends each mapped row to the given list and returns it. The reader is disposed on
        /// completion or when a row fails to map.
        /// </summary>
        List<TaxLocationXRefData> ExecuteRead(List<TaxLocationXRefData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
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
        /// tax_location_id is rebuilt with new Guid from what GetGuid returns, while county_id uses
        /// GetSysGuidSafe. The four tax percentages come through GetDecimalSafe.
        /// </summary>
        private TaxLocationXRefData FromReader(SmartDataReader reader)
        {
            TaxLocationXRefData data = new TaxLocationXRefData()
            {
                TaxLocationID = new Guid((((NGValue)reader["tax_location_id"]).GetGuid())),
                Zip = ((NGValue)reader["zip"]).GetString(),
                City = ((NGValue)reader["city"]).GetString(),
                County = ((NGValue)reader["county_id"]).GetSysGuidSafe(),
                State = ((NGValue)reader["state"]).GetString(),
                Tax1 = ((NGValue)reader["tax1_perc"]).GetDecimalSafe(),
                Tax2 = ((NGValue)reader["tax2_perc"]).GetDecimalSafe(),
                Tax3 = ((NGValue)reader["tax3_perc"]).GetDecimalSafe(),
                Tax4 = ((NGValue)reader["tax4_perc"]).GetDecimalSafe()
            };
            return data;
        }
        #endregion

        
    }
}
