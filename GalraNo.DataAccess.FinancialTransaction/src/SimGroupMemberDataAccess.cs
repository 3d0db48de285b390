/*
 * Reads members of service item groups from sim_group_members and returns them as
 * SimGroupMemberData. The first GetSimGroupMembers overload keeps only members of groups assigned
 * to a given payer and location, building its conditions and parameter list step by step. The
 * other overloads filter by library and name, or by name alone. Read joins members to their group
 * header and to its location and payer rows with SELECT DISTINCT, while
 * ReadFromSimGroupMembersOnly skips the location and payer join. Both paths share ExecuteRead and
 * FromReader and choose between the injected client and one opened per call.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.DataAccess.FinancialTransaction
{
    public class SimGroupMemberDataAccess : ISimGroupMemberDataAccess
    {

        /// <summary>
        /// Every column carries the sgm prefix, the alias both read paths give sim_group_members.
        /// </summary>
        private const string columnList = @"sgm.service_item_id, sgm.quantity, sgm.form, sgm.seq_nbr, sgm.service_item_lib_id, sgm.service_item_group_name";

        /// <summary>
        /// Null with the parameterless constructor, so each read opens and disposes its own client.
        /// </summary>
        private DatabaseClient _dbClient;
        public SimGroupMemberDataAccess()
        {
        }

        public SimGroupMemberDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }

        public IEnumerable<SimGroupMemberData> GetSimGroupMembers(Guid simLibraryId, string simGroupName, Guid payerId, Guid locationId)
        {
            // build the where conditions
            var parameters = new List<SmartParam>();
            var wherecondition = new System.Text.StringBuilder();

            // Read joins sglp to members on group name only, so this condition also ties the
            // assignment row to the member's library.
            wherecondition.Append(" sgm.service_item_lib_id = sglp.service_item_lib_id ").AppendLine();
            wherecondition.Append(" AND sgm.service_item_lib_id = @simLibraryId ").AppendLine();
            wherecondition.Append(" AND sgm.service_item_group_name = sglp.service_item_group_name ").AppendLine();
            wherecondition.Append(" AND sgm.service_item_group_name = @simGroupName ").AppendLine();

            // add the parameter for the query
            parameters.Add(new SmartParam("@simLibraryId", simLibraryId, ParameterDirection.Input));
            parameters.Add(new SmartParam("@simGroupName", simGroupName, ParameterDirection.Input));

            // without a payer, look only for the records that have all_payer_ind = 'Y'
            if (payerId == Guid.Empty)
            {
                // An empty payer id matches only group assignments marked for all payers.
                wherecondition.Append(" AND sglp.all_payer_ind = 'Y' ").AppendLine();
            }
            else
            {
                // Otherwise a group assigned to all payers or to this payer matches. The @payerId
                // parameter is added only on this branch, which keeps the query text and the
                // parameter list in step.
                wherecondition.Append(" AND (sglp.all_payer_ind = 'Y' or sglp.payer_id = @payerId) ").AppendLine();
                
                parameters.Add(new SmartParam("@payerId", payerId, ParameterDirection.Input));
            }

            // Location follows the same rule as payer. Example: an empty payer and location X give
            // all_payer_ind = 'Y' AND (all_loc_ind = 'Y' or location_id = X).
            if (locationId == Guid.Empty)
            {
                wherecondition.Append(" AND sglp.all_loc_ind = 'Y' ").AppendLine();
            }
            else
            {
                wherecondition.Append(" AND (sglp.all_loc_ind = 'Y' or sglp.location_id = @locationId) ").AppendLine();
                
                parameters.Add(new SmartParam("@locationId", locationId, ParameterDirection.Input));
            }

            // Both the member and its group must be undeleted; the assignment rows get no delete
            // test.
            wherecondition.Append(" AND sgm.delete_ind = 'N' and sg.delete_ind = 'N' ").AppendLine();
            // The ORDER BY is appended inside the where fragment, so it lands after the conditions
            // when Read adds WHERE, and members come back in seq_nbr order.
            wherecondition.Append(" Order by seq_nbr ").AppendLine();

            return Read(wherecondition.ToString(), parameters.ToArray());
        }

        public IEnumerable<SimGroupMemberData> GetSimGroupMembers(Guid simLibraryId, string simGroupName)
        {
            // Filters by library and name but goes through ReadFromSimGroupMembersOnly, so members
            // come back even when the group has no location or payer rows, with no DISTINCT and no
            // ordering.
            var where = @" sgm.service_item_lib_id = @simLibraryId AND sgm.service_item_group_name = @simGroupName
                            AND sgm.delete_ind = 'N' and sg.delete_ind = 'N' ";

            return ReadFromSimGroupMembersOnly(where, new SmartParam("@simLibraryId", simLibraryId),
                new SmartParam("@simGroupName", simGroupName));
        }
		public IEnumerable<SimGroupMemberData> GetSimGroupMembers(string simGroupName)
		{
			// Matches the name in every library. Because it goes through Read, it also needs at
			// least one assignment row with that group name, and the result is not ordered.
			var where = @" sgm.service_item_group_name = @simGroupName
                            AND sgm.delete_ind = 'N' and sg.delete_ind = 'N' ";

			return Read(where, new SmartParam("@simGroupName", simGroupName));
		}


        private SimGroupMemberData FromReader(SmartDataReader reader)
        {
            // Sequence number and quantity are read with GetInt32, unlike the Safe getter used for
            // the library id.
            return new SimGroupMemberData
            {
                ServiceItemLibId = ((NGValue)reader["service_item_lib_id"]).GetSysGuidSafe()
                , ServiceItemId = ((NGValue)reader["service_item_id"]).GetString()
                , SequenceNumber = ((NGValue)reader["seq_nbr"]).GetInt32()
                , Quantity = ((NGValue)reader["quantity"]).GetInt32()
                , FormType = ((NGValue)reader["form"]).GetString()
                , ServiceItemGroupName = ((NGValue)reader["service_item_group_name"]).GetString()
            };
        }

        private IEnumerable<SimGroupMemberData> Read(string where, params SmartParam[] parameters)
        {
            var ret = new List<SimGroupMemberData>();
            
            try
            {
                // build the sql statement
                var sql = new System.Text.StringBuilder();
                // DISTINCT collapses repeats that the assignment join creates. For example, a
                // group with both an all-payers row and a row for the given payer would otherwise
                // return each member twice.
                sql.Append(" SELECT DISTINCT ").AppendLine()
                    .Append(columnList)
                    .Append(@" FROM sim_group_members sgm 	
                             JOIN sim_groups sg    
                                ON sgm.service_item_group_name = sg.service_item_group_name 
                                AND sgm.service_item_lib_id = sg.service_item_lib_id
                             JOIN sim_group_location_payer sglp
                                ON sgm.service_item_group_name = sglp.service_item_group_name ").AppendLine();
                
                // add on the where clause if we have one
                if (!string.IsNullOrEmpty(where))
                {
                    // The fragment, including any ORDER BY it carries, is appended after WHERE
                    // exactly as given.
                    sql.AppendFormat(" WHERE {0}", where);
                }

                if (_dbClient == null)
                {
                    // A client created here lives only for this query and is disposed after all
                    // rows are read.
                    using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        ret = ExecuteRead(ret, sql.ToString(), dbClient, parameters);
                    }
                }
                else
                {
                    ret = ExecuteRead(ret, sql.ToString(), _dbClient, parameters);
                }
            }
            catch (Exception)
            {
                throw;
            }

            return ret;
        }

        /// <summary>
        /// Joins on both group name and library, so groups of the same name in other
        /// libraries cannot match.
        /// </summary>
        private IEnumerable<SimGroupMemberData> ReadFromSimGroupMembersOnly(string where, params SmartParam[] parms)
        {
            var ret = new List<SimGroupMemberData>();
            
            // build the sql statement
            var sql = @"SELECT sgm.service_item_id, sgm.quantity, sgm.form, sgm.seq_nbr, sgm.service_item_lib_id, sgm.service_item_group_name FROM sim_group_members sgm JOIN sim_groups sg
	                                                ON sgm.service_item_group_name = sg.service_item_group_name 
	                                                AND sgm.service_item_lib_id = sg.service_item_lib_id
                                                ";

            // add on the where clause if we have one
            if (!string.IsNullOrEmpty(where))
            {
                // The fragment may reference only sgm and sg, the two aliases this query joins.
                sql += " WHERE " + where;
            }
            
            if (_dbClient == null)
            {
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteRead(ret, sql, client, parms);
                }
            }
            else
            {
                ret = ExecuteRead(ret, sql, _dbClient, parms);
            }
            
            return ret;
        }

        private List<SimGroupMemberData> ExecuteRead(List<SimGroupMemberData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            // Rows are added to the caller's list in reader order, which follows the ORDER BY when
            // the fragment carries one; that same list is returned.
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
