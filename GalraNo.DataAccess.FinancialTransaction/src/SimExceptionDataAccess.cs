/*
 * Reads exception price rows for service items from the database and returns them as
 * SimExceptionData objects. Each public method builds only a WHERE fragment with named
 * placeholders. Read puts a fixed SELECT in front of that fragment, joining exception details to
 * service item master rows and to undeleted exception headers. ExecuteRead then runs the query and
 * maps every row through FromReader. Read also chooses the connection: an injected DatabaseClient
 * is reused, otherwise a new one is opened for the call and disposed afterwards.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{   

    public class SimExceptionDataAccess : ISimExceptionDataAccess
    {
                
        /// <summary>
        /// Null when the parameterless constructor is used; Read checks it on every call to decide
        /// whether to open its own client.
        /// </summary>
        private DatabaseClient _dbClient;
        public SimExceptionDataAccess()
        {

        }

        /// <summary>
        /// The passed client is used for every query but is not disposed by this class, so the
        /// caller keeps ownership and must keep it open while this instance is in use.
        /// </summary>
        public SimExceptionDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }

        public IEnumerable<SimExceptionData> Get(Guid exceptionId, Guid simLibraryId, string serviceItemId,
            DateTime serviceDate)
        {
            // The date test is inclusive at both ends: a row effective on the 1st and expiring on
            // the 31st matches a service date on either of those days. The same date is bound
            // twice because the fragment uses two placeholder names.
            var where = @" sie.sim_exception_id = @exceptionId
                            AND sie.service_item_lib_id = @simLibraryId
                            AND sim.service_item_id = @serviceItemId
                            AND (sim.eff_date <= @ServiceDate1
                            AND sim.exp_date >= @ServiceDate2)";

            return Read(where, new SmartParam("@exceptionId", exceptionId),
                new SmartParam("@simLibraryId", simLibraryId)
                , new SmartParam("@serviceItemId", serviceItemId)
                , new SmartParam("@ServiceDate1", new NGValue(serviceDate).GetDateInyyyyMMdd())
                , new SmartParam("@ServiceDate2", new NGValue(serviceDate).GetDateInyyyyMMdd()));
        }

        public IEnumerable<SimExceptionData> GetAll()
        {
            // An empty fragment makes Read skip the WHERE, but the join on exception headers still
            // drops rows whose header has delete_ind 'Y'.
            return Read(string.Empty);
        }

        /// <summary>
        /// Uses the same filter as Get without the exception id, so it answers whether any
        /// exception covers this library, service item and date.
        /// </summary>
        public bool Exists(Guid simLibraryId, string serviceItemId, DateTime serviceDate)
        {
            var where = @" sie.service_item_lib_id = @simLibraryId
                            AND sim.service_item_id = @serviceItemId
                            AND (sim.eff_date <= @ServiceDate1
                            AND sim.exp_date >= @ServiceDate2)";
             var exceptions =  Read(where, new SmartParam("@simLibraryId", simLibraryId)
                , new SmartParam("@serviceItemId", serviceItemId)
                , new SmartParam("@ServiceDate1", new NGValue(serviceDate).GetDateInyyyyMMdd())
                , new SmartParam("@ServiceDate2", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            // Read returns a filled list, so this is true as soon as one row matched.
            return exceptions != null && exceptions.Count() > 0;
        }

        private SimExceptionData FromReader(SmartDataReader reader)
        {
            // Every column name read here must appear in ColumnNames, or the lookup on the reader
            // fails. Prices are kept as strings, and place of service is the only field read
            // through GetNullableString.
            return new SimExceptionData
            {
                ExceptionId = ((NGValue)reader["sim_exception_id"]).GetSysGuid()
                , ServiceItemLibId = ((NGValue)reader["service_item_lib_id"]).GetSysGuid()
                , ExceptionDetailId = ((NGValue)reader["sim_exception_detail_id"]).GetSysGuid()
                , NonFacilityPrice = ((NGValue)reader["amt"]).GetString()
                , FacilityPrice = ((NGValue)reader["fac_amt"]).GetString()
                , PlaceOfService = ((NGValue)reader["place_of_service"]).GetNullableString()
                , ModifierId1 = ((NGValue)reader["modifier_1"]).GetString()
                , ModifierId2 = ((NGValue)reader["modifier_2"]).GetString()
                , RevenueCode = ((NGValue)reader["revenue_code"]).GetString()
            };
        }

        /// <summary>
        /// Columns carry the sie prefix, the alias Read gives sim_exception_detail; the select list
        /// needs no sim columns even though the WHERE fragments filter on them.
        /// </summary>
        private string ColumnNames
        {
            get
            {
                return @"sie.amt
                         , sie.place_of_service
                         , sie.sim_exception_id
                         , sie.service_item_lib_id
                         , sie.amt
                         , sie.fac_amt
                         , sie.modifier_1
                         , sie.modifier_2
                         , sie.revenue_code
                         , sie.sim_exception_detail_id";
            }
        }

        private IEnumerable<SimExceptionData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<SimExceptionData>();
            
            try
            {
                // A detail row must match a service item master row on both library and detail id,
                // and an exception header on library and exception id. Putting delete_ind <> 'Y'
                // in the join condition removes deleted headers from every query, GetAll included.
                var sql = " SELECT " + ColumnNames + @" FROM sim_exception_detail sie
                        INNER JOIN service_item_mstr sim
                            ON sie.service_item_lib_id = sim.service_item_lib_id AND sie.sim_exception_detail_id = sim.sim_exception_detail_id
                        INNER JOIN sim_exception e
                            ON sie.service_item_lib_id = e.service_item_lib_id AND sie.sim_exception_id = e.sim_exception_id AND e.delete_ind <> 'Y'";

                // add on the where clause if we have one
                if (!string.IsNullOrEmpty(where))
                {
                    // The fragment is appended verbatim after WHERE, so any value in it should
                    // come through a SmartParam placeholder, as every caller in this class does.
                    sql += " WHERE " + where;
                }
                if(_dbClient == null)
                {
                    // The locally created client lives only for this call and is disposed when the
                    // using block ends, after all rows are read.
                    using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        ret = ExecuteRead(ret, sql, dbClient, parameters);
                    }
                }
                else
                {
                    ret = ExecuteRead(ret, sql, _dbClient, parameters);
                }
                
            }
            catch (Exception)
            {
                throw;
            }

            return ret;
        }

        private List<SimExceptionData> ExecuteRead(List<SimExceptionData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            // Rows are appended to the list passed in, and that same list is returned; the reader
            // is disposed before returning, so nothing stays open.
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }

            return ret;
        }
    }
}
