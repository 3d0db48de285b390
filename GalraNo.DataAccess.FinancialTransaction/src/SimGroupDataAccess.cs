/*
 * Reads service item group rows from sim_groups and returns them as SimGroupData objects. GetAll
 * and GetSimGroupsWith supply an optional WHERE fragment, Read builds the full SELECT and picks
 * the connection, and ExecuteRead maps each row through FromReader. Unlike the filtered lookup,
 * GetAll also returns deleted groups.
 */
using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class SimGroupDataAccess : ISimGroupDataAccess
    {

        /// <summary>
        /// An instance field rather than a constant, concatenated into one comma-separated list;
        /// each name here must match one that FromReader reads.
        /// </summary>
        private string ColumnNames = @" service_item_lib_id, "
                                + @" service_item_group_name, "
                                + @" description, "
                                + @" form, "
                                + @" delete_ind, "
                                + @" create_timestamp, "
                                + @" created_by, "
                                + @" modify_timestamp, "
                                + @" modified_by, "
                                + @" hide_members_ind ";

        /// <summary>
        /// Stays null with the parameterless constructor, which makes Read open and dispose a
        /// client on each call.
        /// </summary>
        private DatabaseClient _dbClient;
        public SimGroupDataAccess()
        {

        }

        public SimGroupDataAccess(DatabaseClient dbClient)
        {
            // The injected client is not disposed by this class; its owner closes it.
            _dbClient = dbClient;
        }

        public IEnumerable<SimGroupData> GetAll()
        {
            // With no WHERE clause, rows from every library come back, including those marked
            // deleted.
            return Read(string.Empty);
        }


        public IEnumerable<SimGroupData> GetSimGroupsWith(Guid serviceItemLibraryId, string serviceItemGroupName)
        {
            // Matches on library and group name together, and delete_ind = 'N' drops deleted
            // groups, so a deleted group yields an empty list rather than null.
            var ret = Read(@" service_item_lib_id = @ServiceItemLibraryId 
                                    AND service_item_group_name = @ServiceItemGroupName 
                                    AND delete_ind = 'N' "
                                    , new SmartParam("@ServiceItemLibraryId", serviceItemLibraryId)
                                    , new SmartParam("@ServiceItemGroupName", serviceItemGroupName));
            return ret;            
        }

        private IEnumerable<SimGroupData> Read(string where, params SmartParam[] parameters)
        {
            // build the sql statement
            var sql = "SELECT " + ColumnNames + " from sim_groups ";

            // add on the where clause if we have one
            if (!string.IsNullOrEmpty(where))
            {
                sql += " WHERE " + where;
            }

            var ret = new List<SimGroupData>();
            
            if (_dbClient == null)
            {
                // With no injected client, a new one is opened for this query only and disposed
                // when the using block exits.
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteRead(ret, sql, client, parameters);
                }
            }
            else
            {
                ret = ExecuteRead(ret, sql, _dbClient, parameters); 
            }

            return ret;
        }

        private List<SimGroupData> ExecuteRead(List<SimGroupData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            // Rows are added to the caller's list in reader order, and that same list is returned.
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }
            return ret;
        }

        // create a SimGroupData from a DataBase record
        private SimGroupData FromReader(SmartDataReader reader)
        {
            // The id, the indicators and the timestamps go through the Safe getters, while the
            // creator and modifier columns use GetInt32.
            var ret = new SimGroupData
            {
                ServiceItemLibraryId = ((NGValue)reader["service_item_lib_id"]).GetSysGuidSafe(),
                ServiceItemGroupName = ((NGValue)reader["service_item_group_name"]).GetString(),
                Description = ((NGValue)reader["description"]).GetString(),
                Form = ((NGValue)reader["form"]).GetString(),
                DeleteIndicator = ((NGValue)reader["delete_ind"]).GetIndicatorSafe(),
                CreateTimestamp = ((NGValue)reader["create_timestamp"]).GetDateTimeSafe(),
                CreatedBy = ((NGValue)reader["created_by"]).GetInt32(),
                ModifyTimestamp = ((NGValue)reader["modify_timestamp"]).GetDateTimeSafe(),
                ModifiedBy = ((NGValue)reader["modified_by"]).GetInt32(),
                HideMembersIndicator = ((NGValue)reader["hide_members_ind"]).GetIndicatorSafe()
            };
            return ret;
        }
        
    }
}
