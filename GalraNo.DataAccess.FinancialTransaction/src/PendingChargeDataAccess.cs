/*
 * Reads, inserts and deletes rows of the pending_charge table, each identified by practice id,
 * unique id and encounter id together. Every public operation goes through Read or
 * ExecuteNonQuery. These use the DatabaseClient given to the constructor when there is one, and
 * otherwise open a short-lived client on InstanceMgr.ProcessInstance for that single call. Reads
 * build a SELECT from ColumnNames plus an optional WHERE fragment, and FromReader maps each row
 * into a PendingChargeData. Add stamps both timestamps with the current time instead of the values
 * on the passed object.
 */
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Data.Interfaces.DataAccess.FinancialTransaction;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class PendingChargeDataAccess : IPendingChargeDataAccess
    {
        /// <summary>
        /// Stays null when the parameterless constructor is used, and then each call opens and
        /// disposes its own connection. When it is set, this class uses it but never disposes it,
        /// so the caller owns its lifetime.
        /// </summary>
        private DatabaseClient _dbClient;

        public PendingChargeDataAccess()
        {
        }

        public PendingChargeDataAccess(DatabaseClient dbClient)
        {
            this._dbClient = dbClient;
        }

        /// <summary>
        /// Column list shared by every SELECT; each name here must match a key that FromReader
        /// reads.
        /// </summary>
        private string ColumnNames = @" [practice_id]
                                       ,[uniq_id]
                                       ,[enc_id]
                                       ,[create_timestamp]
                                       ,[created_by]
                                       ,[modify_timestamp]
                                       ,[modified_by] ";

        /// <summary>
        /// Matches on all three key columns. Returns null when no row matches, and the first row
        /// read when several do.
        /// </summary>
        public PendingChargeData Get(string practiceId, Guid uniqueid, Guid encounterId)
        {
            return this.Read(" practice_id = @practiceid and uniq_id = @uniqid and enc_id = @encounterid ",
                            new SmartParam("@practiceid", practiceId),
                            new SmartParam("@uniqid", uniqueid),
                            new SmartParam("@encounterid", encounterId))
                        .FirstOrDefault();
        }

        /// <summary>
        /// An empty fragment makes ExecuteRead leave out WHERE, so every row in the table is
        /// returned.
        /// </summary>
        public IEnumerable<PendingChargeData> GetAll()
        {
            return this.Read("");
        }

        /// <summary>
        /// The rows are fully copied into a list inside the using block, so the result stays usable
        /// after a locally created client is disposed.
        /// </summary>
        private IEnumerable<PendingChargeData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<PendingChargeData>();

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

        private List<PendingChargeData> ExecuteRead(string where, SmartParam[] parameters, DatabaseClient client)
        {
            var ret = new List<PendingChargeData>();
            // The where fragment is appended as literal SQL text after WHERE; only the values
            // passed as SmartParam are sent as parameters.
            string sql = "SELECT " + this.ColumnNames + " from pending_charge ";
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

        private PendingChargeData FromReader(SmartDataReader reader)
        {
            // Columns are looked up by name, so the order of ColumnNames does not matter here.
            PendingChargeData data = new PendingChargeData
            {
                PracticeId = reader["practice_id"].GetString(),
                UniqueId = reader["uniq_id"].GetSysGuidSafe(),
                EncounterId = reader["enc_id"].GetSysGuidSafe(),
                CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe(),
                CreatedBy = reader["created_by"].GetInt32(),
                ModifyTimestamp = reader["modify_timestamp"].GetDateTimeSafe(),
                ModifiedBy = reader["modified_by"].GetInt32()
            };

            return data;
        }

        public void Add(PendingChargeData data)
        {
            string sql = @"INSERT INTO [pending_charge]
                       ([practice_id]
                       ,[uniq_id]
                       ,[enc_id]
                       ,[create_timestamp]
                       ,[created_by]
                       ,[modify_timestamp]
                       ,[modified_by])
                 VALUES
                       (@PracticeId
                       ,@UniqueId
                       ,@EncounterId 
                       ,@CreateTimestamp
                       ,@CreatedBy
                       ,@ModifyTimestamp
                       ,@ModifiedBy)";

            var parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@PracticeId", data.PracticeId));
            parameters.Add(new SmartParam("@UniqueId", data.UniqueId));
            parameters.Add(new SmartParam("@EncounterId", data.EncounterId));
            // Both timestamps come from the local clock at call time, passed through NGValue's
            // GetDateInyyyyMMdd, so data.CreateTimestamp and data.ModifyTimestamp are never
            // written.
            parameters.Add(new SmartParam("@CreateTimestamp", new NGValue(DateTime.Now).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@CreatedBy", data.CreatedBy));
            parameters.Add(new SmartParam("@ModifyTimestamp", new NGValue(DateTime.Now).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@ModifiedBy", data.ModifiedBy));

            this.ExecuteNonQuery(sql, parameters.ToArray());
        }

        /// <summary>
        /// Deletes by the same three-column key that Get uses. Parameters are bound by name, so the
        /// order they are added in does not matter.
        /// </summary>
        public void Delete(PendingChargeData data)
        {
            string sql = @"DELETE
                            FROM
	                            pending_charge
                            WHERE
	                            practice_id = @PracticeId
	                            AND uniq_id = @UniqueId
	                            AND enc_id = @EncounterId";
            var parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@PracticeId", data.PracticeId));
            parameters.Add(new SmartParam("@EncounterId", data.EncounterId));
            parameters.Add(new SmartParam("@UniqueId", data.UniqueId));
            this.ExecuteNonQuery(sql, parameters.ToArray());
        }

        /// <summary>
        /// Chooses the client the same way Read does: the injected client if present, otherwise a
        /// client created and disposed around this one statement.
        /// </summary>
        private void ExecuteNonQuery(string sql, params SmartParam[] parameters)
        {
            if (this._dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    client.ExecuteNonQuery(sql, parameters);
                }
            }
            else
            {
                this._dbClient.ExecuteNonQuery(sql, parameters);
            }
        }
    }
}
