/*
 * Reads location records from location_mstr, joined to the county entries of mstr_lists to get
 * each county's description. Get filters by location id and GetAll reads every location. Both go
 * through Read, which builds the SELECT, picks the injected or a newly opened DatabaseClient, and
 * maps each row with FromReader.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using DbCommand = GalraNo.Data.DBCommand;

namespace GalraNo.DataAccess.FinancialTransaction
{
	public class LocationMasterDataAccess : ILocationMasterDataAccess
	{
		/// <summary>
		/// Mixes columns of both joined tables; mstr_list_item_desc comes from mstr_lists and
		/// becomes County.
		/// </summary>
		private string ColumnNames
		{
			get
			{
				return "place_of_service,service_item_lib_id,sim_exception_id,city,county_id,state,zip,location_id,location_name,mstr_list_item_desc,tax_rate_library_id";
			}
		}
	
		private DatabaseClient _dbClient;
		
		
		public LocationMasterDataAccess()
		{		
		}
		public LocationMasterDataAccess(DatabaseClient dbClient)
		{
			_dbClient = dbClient;
		}
	
		/// <summary>
		/// Filters on location_mstr.location_id; qualifying the column with its table keeps it
		/// unambiguous after the join.
		/// </summary>
		public IEnumerable<LocationMasterData> Get(Guid location)
		{
			var data = Read("location_mstr.location_id = @locationId", new SmartParam("@locationId", location));
			
			if (data != null)
			{
				return data;
			}
			
			throw new ApplicationException(string.Format("Location Master record not found for location: {0}",location));
		}	
		
		public IEnumerable <LocationMasterData> GetAll()
		{
			// An empty where adds no WHERE clause, so every location row is returned.
			return Read(string.Empty);
		}
		
	
		private IEnumerable<LocationMasterData> Read(string where, params SmartParam[] parameters)
		{
			// The left outer join keeps locations with no county entry, whose mstr_list_item_desc
			// then comes back null; the mstr_list_type='county' test sits in the ON clause, so it
			// limits which list rows match instead of dropping locations.
			var sql = "SELECT " + ColumnNames + @" FROM location_mstr "
				+ @" left outer join mstr_lists on mstr_lists.mstr_list_type='county' and mstr_lists.mstr_list_item_id = location_mstr.county_id  ";
			var ret = new List<LocationMasterData>();
			if (!string.IsNullOrEmpty(where))
			{
				sql += " WHERE " + where;
			}
			if(_dbClient == null)
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{					
					ret = ExecuteRead(parameters, sql, ret, client);
				}
			}
			else
			{
				ret = ExecuteRead(parameters, sql, ret, _dbClient);				
			}
			return ret;	
		}
		
		/// <summary>
		/// Appends each row to the given list and returns that same list once the reader is
		/// disposed.
		/// </summary>
		private List<LocationMasterData> ExecuteRead(SmartParam[] parameters, string sql, List<LocationMasterData> ret, DatabaseClient client)
		{
			using (var reader = new SmartDataReader(sql, client, parameters))
			{
				while (reader.Read())
				{
					ret.Add(FromReader(reader));
				}
			}
			return ret;
		}
		
		
		/// <summary>
		/// Guid columns go through GetSysGuidSafe and text columns through GetString, with
		/// place_of_service alone read by GetNullableString.
		/// </summary>
		private LocationMasterData FromReader(SmartDataReader reader)
		{			
			return new LocationMasterData
			{				
				PlaceOfService  = reader["place_of_service"].GetNullableString(),
				ServiceItemLibraryId  = reader["service_item_lib_id"].GetSysGuidSafe(),
				SimExceptionID = reader["sim_exception_id"].GetSysGuidSafe(),
				TaxRateLibraryId = reader["tax_rate_library_id"].GetSysGuidSafe(),
				LocationId  = reader["location_id"].GetSysGuidSafe(),
				LocationName  = reader["location_name"].GetString(),
				State  = reader["state"].GetString(),
				Zip = reader["zip"].GetString(),
				City = reader["city"].GetString(),
				CountyId = reader["county_id"].GetSysGuidSafe(),
				County = reader["mstr_list_item_desc"].GetString()
			};
		}
	}
}
