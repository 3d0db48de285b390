/*
 * Reads location and payer assignment rows for service item groups from sim_group_location_payer.
 * GetAll and Exists hand Read an optional WHERE fragment. Read builds the SELECT, uses the
 * injected client or opens its own for the call, and ExecuteReader maps each row through
 * FromReader.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.DataAccess.FinancialTransaction
{
	public class SimGroupLocationPayerDataAccess : ISimGroupLocationPayerDataAccess
	{
		/// <summary>
		/// This list only sets the select columns. FromReader reads by column name, so their order
		/// does not matter, but every name it reads must be present.
		/// </summary>
		private const string columnList = @"service_item_lib_id, service_item_group_name, location_id, payer_id, all_loc_ind, all_payer_ind, create_timestamp, created_by, modify_timestamp, modified_by";

		private DatabaseClient _dbClient;

		public SimGroupLocationPayerDataAccess()
		{
		}

		public SimGroupLocationPayerDataAccess(DatabaseClient dbClient)
		{
			_dbClient = dbClient;
		}

		public IEnumerable<SimGroupLocationPayerDATA> GetAll()
		{
			// An empty fragment skips the WHERE, so every assignment row in every library comes
			// back.
			return Read(string.Empty, new SmartParam[0]);
		}

		public bool Exists(Guid simLibraryId, string simGroupName)
		{
			// There is no filter beyond library and group name, and no delete indicator in this
			// select list, so any assignment row for the group counts.
			var exceptions = Read("service_item_lib_id = @simLibraryId AND service_item_group_name = @simGroupName"
				, new SmartParam("@simLibraryId", simLibraryId)
				, new SmartParam("@simGroupName", simGroupName));
			// True when at least one assignment row exists for the library and group pair.
			return exceptions != null && exceptions.Count() > 0;
		}

		private IEnumerable<SimGroupLocationPayerDATA> Read(string where, params SmartParam[] parms)
		{
			var ret = new List<SimGroupLocationPayerDATA>();

			var sql = @"SELECT " + columnList + @" FROM sim_group_location_payer ";

			// add on the where clause if we have one
			if (!string.IsNullOrEmpty(where))
			{
				sql += " WHERE " + where;
			}
			
			if (_dbClient == null)
			{
				// A client opened here is disposed when the using block ends; an injected one is
				// left open for its owner.
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					ret = ExecuteReader(parms, ret, sql, client);
				}
			}
			else
			{
				ret = ExecuteReader(parms, ret, sql, _dbClient);
			}
			

			return ret;
		}

		private List<SimGroupLocationPayerDATA> ExecuteReader(SmartParam[] parms, List<SimGroupLocationPayerDATA> ret, string sql, DatabaseClient client)
		{
			using (var reader = new SmartDataReader(sql, client, parms))
			{
				while (reader.Read())
				{
					ret.Add(FromReader(reader));
				}
			}

			return ret;
		}

		private SimGroupLocationPayerDATA FromReader(SmartDataReader reader)
		{
			// The two all-indicator columns become booleans through GetBooleanSafe, and the
			// location and payer ids go through GetSysGuidSafe.
			return new SimGroupLocationPayerDATA
			{
				ServiceItemLibId = ((NGValue)reader["service_item_lib_id"]).GetSysGuidSafe()
				, ServiceItemGroupName = ((NGValue)reader["service_item_group_name"]).GetString()
				, LocationId = ((NGValue)reader["location_id"]).GetSysGuidSafe()
				, PayerId = ((NGValue)reader["payer_id"]).GetSysGuidSafe()
				, AllLocationIndicator = ((NGValue)reader["all_loc_ind"]).GetBooleanSafe()
				, AllPayerIndicator = ((NGValue)reader["all_payer_ind"]).GetBooleanSafe()
				, CreateTimestamp = ((NGValue)reader["create_timestamp"]).GetDateTimeSafe()
				, CreatedBy = ((NGValue)reader["created_by"]).GetInt32Safe()
				, ModifyTimestamp = ((NGValue)reader["modify_timestamp"]).GetDateTimeSafe()
				, ModifiedBy = ((NGValue)reader["modified_by"]).GetInt32Safe()
			};
		}
	}
}
