/*
 * Reads registry and location lookups from the database, opening each client with the connection
 * settings currently held in Configuration's static fields.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin.ConfigData
{
	using System;
	using System.Collections;
	using System.Collections.Generic;
		
	using GalraNo.Core;
	using GalraNo.Data;

	public static class DbAccess
	{
		/// <summary>
		/// Get list of all available registries
		/// </summary>
		/// <returns>Hashtable pair:Code-Name</returns>
		public static Hashtable GetListOfRegistries()
		{
			// Maps external_system_id to external_system_name for rows of type registry; a
			// Hashtable keeps no order, so the SQL ordering does not carry over, and a repeated id
			// makes Add throw.
			Hashtable regs = new Hashtable();
			using (DatabaseClient client = CreateDatabaseClient())
			{
				using (SmartDataTable table = new SmartDataTable("SELECT external_system_id, external_system_name " + 
					"FROM external_system " +
					"WHERE external_type = 'registry' " +
					"ORDER BY external_system_name", client))
				{
					for (int i=0;i<table.Count;i++)
					{
						regs.Add(((NGValue)(table[i]["external_system_id"])).GetString(),((NGValue)(table[i]["external_system_name"])).GetString());
					}
				}
			}
			return regs;
		}

		public static Dictionary<Guid, string> GetListOfLocations()
		{
			// Maps each non-deleted location's id, parsed as a Guid, to its name; a malformed id
			// makes Guid.Parse throw.
			Dictionary<Guid, string> locations = new Dictionary<Guid, string>();
			using (DatabaseClient client = CreateDatabaseClient())
			{
				using (SmartDataTable table = new SmartDataTable("SELECT location_id, location_name " +
					"FROM location_mstr " +
					"WHERE delete_ind != 'Y' " + 
					"ORDER BY location_name", client))
				{
					for (int i = 0; i < table.Count; i++)
					{
						locations.Add(Guid.Parse(((NGValue)(table[i]["location_id"])).GetString()), ((NGValue)(table[i]["location_name"])).GetString());
					}
				}
			}
			return locations;
		}

		private static DatabaseClient CreateDatabaseClient()
	    {
		    // These settings stay empty strings until Configuration has read them from its config
		    // file.
		    DatabaseClient dbc = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, Configuration.DsnString, Configuration.DbUserID, Configuration.DbPassword);
		    return dbc;
	    }
	}
}
