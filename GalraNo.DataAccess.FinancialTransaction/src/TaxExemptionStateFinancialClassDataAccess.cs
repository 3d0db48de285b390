/*
 * Reads tax exemption rows that link a state and a financial class within a library, returned as
 * TaxExemptionStateFinancialClassData. Lookups pass Read a WHERE fragment with named parameters.
 * Read builds the SELECT and uses either the injected client or one opened for the call, and
 * ExecuteRead maps rows through FromReader. The single-item lookup reuses the library-and-state
 * query and filters by financial class in memory.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class TaxExemptionStateFinancialClassDataAccess : ITaxExemptionStateFinancialClassDataAccess
    {
        /// <summary>
        /// Null with the parameterless constructor, which makes Read open and dispose its own
        /// client on each call.
        /// </summary>
        private DatabaseClient _dbClient;
        public TaxExemptionStateFinancialClassDataAccess()
        {

        }

        public TaxExemptionStateFinancialClassDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }

        public TaxExemptionStateFinancialClassData Get(Guid libraryId, string state, Guid financialClassMasterListItemId)
        {
            // All rows for the library and state are loaded first, then the first one with the
            // given financial class id is taken; no match gives null.
            return Get(libraryId, state).Where(tax => tax.FinancialClassId == financialClassMasterListItemId).FirstOrDefault();
        }

        public IEnumerable<TaxExemptionStateFinancialClassData> Get(string state)
        {
            // Matches the state across every library.
            return Read(@"state = @state", new SmartParam("@state", state));
        }

        public IEnumerable<TaxExemptionStateFinancialClassData> GetAll()
        {
            return Read(string.Empty);
        }

        public IEnumerable<TaxExemptionStateFinancialClassData> Get(Guid libraryId, string state)
        {
            // Parameters are bound by name, so their order here need not follow the placeholders
            // in the text.
            return Read(@"state = @state and library_id=@libraryId", new SmartParam("@libraryId", libraryId), new SmartParam("@state", state));
        }


        private IEnumerable<TaxExemptionStateFinancialClassData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<TaxExemptionStateFinancialClassData>();
            // ColumnNames must include every column that FromReader reads by name.
            var sql = "SELECT " + ColumnNames + " from tax_exempt_st_fin_class ";
            
            // add on the where clause if we have one
            if (!string.IsNullOrEmpty(where))
            {
                sql += " WHERE " + where;
            }
            
            try
            {
                if (_dbClient == null)
                {
                    // The client opened here is disposed once the using block ends, after all rows
                    // are read.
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

        private List<TaxExemptionStateFinancialClassData> ExecuteRead(List<TaxExemptionStateFinancialClassData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            // Rows go into the caller's list, and that same list is returned.
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }

            return ret;
        }

        private TaxExemptionStateFinancialClassData FromReader(SmartDataReader reader)
        {
            var ret = new TaxExemptionStateFinancialClassData
            {
                LibraryId = ((NGValue)reader["library_id"]).GetSysGuidSafe()
                ,State = ((NGValue)reader["state"]).GetString()
                ,FinancialClassId = ((NGValue)reader["financial_class_id"]).GetSysGuidSafe()
            };
            return ret;
        }

        private string ColumnNames
        {
            get
            {
                return @" library_id, "
                                + @" state, "
                                + @" financial_class_id ";
            }
        }
    }
}
