/*
 * Reads the in-progress flags in the practice_misc table for one practice or for all practices.
 * Get and GetAll pass a WHERE fragment to Read, which uses the constructor's DatabaseClient if one
 * was given and otherwise opens a client and disposes it around the query; ExecuteRead then maps
 * each row through FromReader.
 */
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Data.Interfaces.DataAccess.FinancialTransaction;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class PracticeMiscDataAccess : IPracticeMiscDataAccess
    {
        /// <summary>
        /// Null unless injected; an injected client is used here but not disposed.
        /// </summary>
        private DatabaseClient _dbClient;

        public PracticeMiscDataAccess()
        {
        }

        public PracticeMiscDataAccess(DatabaseClient dbClient)
        {
            this._dbClient = dbClient;
        }

        private string ColumnNames = @" [practice_id]
                                        ,[convert_in_progress_ind]
                                        ,[in_progress_ind] ";

        /// <summary>
        /// Returns null when the practice has no row, otherwise the first row read.
        /// </summary>
        public PracticeMiscData Get(string practiceId)
        {
            return this.Read(" practice_id = @practiceid ", new SmartParam("@practiceid", practiceId)).FirstOrDefault();
        }

        public IEnumerable<PracticeMiscData> GetAll()
        {
            return this.Read("");
        }

        /// <summary>
        /// Results are copied into a list inside the using block, so they outlive the disposal of a
        /// locally opened client.
        /// </summary>
        private IEnumerable<PracticeMiscData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<PracticeMiscData>();

            if (this._dbClient == null)
            {
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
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

        private List<PracticeMiscData> ExecuteRead(string where, SmartParam[] parameters, DatabaseClient client)
        {
            var ret = new List<PracticeMiscData>();
            // Any where fragment is appended after WHERE as literal SQL; an empty one returns the
            // whole table.
            string sql = "SELECT " + this.ColumnNames + " FROM practice_misc ";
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

        private PracticeMiscData FromReader(SmartDataReader reader)
        {
            // The in_progress_ind column feeds EncInProgressInd. The names differ, so a rename on
            // either side must keep this pairing.
            PracticeMiscData data = new PracticeMiscData
            {
                PracticeId = reader["practice_id"].GetString(),
                EncInProgressInd = reader["in_progress_ind"].GetBooleanSafe(),
                ConvertInProgressInd = reader["convert_in_progress_ind"].GetBooleanSafe()
            };

            return data;
        }
    }
}
