/*
 * Reads rows of the provider_practice_payers table into ProviderPracticePayerData objects. Each
 * query filters by practice, provider and a service date that must fall inside the row's effective
 * and expiry dates, and then adds payer, location or default-indicator conditions. Each public
 * query builds a WHERE fragment from baseWhere and passes it with its named parameters to Read.
 * Read puts a fixed SELECT of all mapped columns in front of that fragment and runs it on either
 * the injected DatabaseClient or a client it creates for that one call. ExecuteRead walks the
 * SmartDataReader, and FromReader maps each row column by column into a list that is fully built
 * before it is returned.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
	public class ProviderPracticePayerDataAccess : IProviderPracticePayerDataAccess
	{
		/// <summary>
		/// Stays null when the parameterless constructor is used, which makes Read open and dispose
		/// its own client on every call.
		/// </summary>
		private DatabaseClient _dbClient;
		private string baseWhere = " practice_id = @practiceId AND provider_id = @providerId AND eff_date <= @ServiceDate1 AND exp_date >= @ServiceDate2";

		/// <summary>
		/// Leaves _dbClient null, so each query creates its client from
		/// InstanceMgr.ProcessInstance.
		/// </summary>
		public ProviderPracticePayerDataAccess()
		{
		}

		/// <summary>
		/// The caller keeps ownership of the client: this class uses it for every query but never
		/// disposes it.
		/// </summary>
		public ProviderPracticePayerDataAccess(DatabaseClient dbClient)
		{
			_dbClient = dbClient;
		}

        public IEnumerable<ProviderPracticePayerData> GetAll()
        {
            // An empty filter makes Read skip the WHERE clause, so every row is returned, whatever
            // its practice, provider or dates.
            return Read(string.Empty);
        }

        public IEnumerable<ProviderPracticePayerData> GetByLocationAndPayer(string practiceId, Guid providerId, DateTime serviceDate, Guid payerId, Guid locationId)
        {
            // Matches payer and location exactly inside the date window. The result is a sequence,
            // so every row that fits is returned, not just one.
            return Read(string.Format(" {0} AND payer_id = @payerId AND location_id = @locationId", baseWhere), new SmartParam("@practiceId", practiceId), new SmartParam("@providerId", providerId), new SmartParam("@ServiceDate1", serviceDate), new SmartParam("@ServiceDate2", serviceDate), new SmartParam("@payerId", payerId), new SmartParam("@locationId", locationId));
        }

        public IEnumerable<ProviderPracticePayerData> GetDefaultPayer(string practiceId, Guid providerId, DateTime serviceDate, Guid locationId)
        {
            // The payer is not a filter here; rows must instead carry default_payer_ind = 'Y' for
            // the given location.
            return Read(string.Format(" {0} AND default_payer_ind = 'Y' AND location_id = @locationId", baseWhere), new SmartParam("@practiceId", practiceId), new SmartParam("@providerId", providerId), new SmartParam("@ServiceDate1", serviceDate), new SmartParam("@ServiceDate2", serviceDate), new SmartParam("@locationId", locationId));
        }

        public IEnumerable<ProviderPracticePayerData> GetDefaultLocation(string practiceId, Guid providerId, DateTime serviceDate, Guid payerId)
        {
            // The location is not a filter here; rows must instead carry default_location_ind =
            // 'Y' for the given payer.
            return Read(string.Format(" {0} AND default_location_ind = 'Y' AND payer_id = @payerId", baseWhere), new SmartParam("@practiceId", practiceId), new SmartParam("@providerId", providerId), new SmartParam("@ServiceDate1", serviceDate), new SmartParam("@ServiceDate2", serviceDate), new SmartParam("@payerId", payerId));
        }

        public IEnumerable<ProviderPracticePayerData> GetDefaultLocationAndPayer(string practiceId, Guid providerId, DateTime serviceDate)
        {
            // Only the date window and both default indicators narrow the result; no payer or
            // location is supplied.
            return Read(string.Format(" {0} AND default_location_ind = 'Y' AND default_payer_ind = 'Y'", baseWhere), new SmartParam("@practiceId", practiceId), new SmartParam("@providerId", providerId), new SmartParam("@ServiceDate1", serviceDate), new SmartParam("@ServiceDate2", serviceDate));
        }

        private string ColumnNames
        {
            get
            {
                // This list must stay in step with the names FromReader looks up, since FromReader
                // reads each field by column name from this SELECT.
                return " provider_id,  practice_id,  location_id,  payer_id,  eff_date,  exp_date,  group_id,  provider_nbr,  referring_nbr,  address_line_1,  address_line_2,  city,  state,  zip,  country_id,  county_id,  name_org,  provider_site_id,  superbill_body_image_id,  opt_claim_value_1,  opt_claim_value_2,  service_item_lib_id,  sim_exception_id,  contract_id,  contract_exception_id,  prov_loc_cd,  clia_nbr,  suspended_eff_date,  taxonomy_id,  default_payer_ind,  default_location_ind,  submitter_group_id,  create_timestamp,  created_by,  modify_timestamp,  modified_by,  row_timestamp,  supervise_exception_ind,  enable_rta_ind,  bill_ssn_ind ";
            }
        }

        private ProviderPracticePayerData FromReader(SmartDataReader reader)
        {
            // Each column is converted by its kind: ids with GetSysGuidSafe, text with GetString,
            // timestamps with GetDateTimeSafe, Y/N indicators with GetBooleanSafe and the
            // created_by/modified_by values with GetInt32. suspended_eff_date is read as a string,
            // not a DateTime.
            return new ProviderPracticePayerData
            {
                ProviderId = ((NGValue)reader["provider_id"]).GetSysGuidSafe(),
                PracticeId = ((NGValue)reader["practice_id"]).GetString(),
                LocationId = ((NGValue)reader["location_id"]).GetSysGuidSafe(),
                PayerId = ((NGValue)reader["payer_id"]).GetSysGuidSafe(),
                EffectiveDate = ((NGValue)reader["eff_date"]).GetDateTimeSafe(),
                ExpDate = ((NGValue)reader["exp_date"]).GetDateTimeSafe(),
                GroupId = ((NGValue)reader["group_id"]).GetSysGuidSafe(),
                ProviderNumber = ((NGValue)reader["provider_nbr"]).GetString(),
                ReferringNumber = ((NGValue)reader["referring_nbr"]).GetString(),
                AddressLine1 = ((NGValue)reader["address_line_1"]).GetString(),
                AddressLine2 = ((NGValue)reader["address_line_2"]).GetString(),
                City = ((NGValue)reader["city"]).GetString(),
                State = ((NGValue)reader["state"]).GetString(),
                Zip = ((NGValue)reader["zip"]).GetString(),
                CountryId = ((NGValue)reader["country_id"]).GetSysGuidSafe(),
                CountyId = ((NGValue)reader["county_id"]).GetSysGuidSafe(),
                NameOrg = ((NGValue)reader["name_org"]).GetString(),
                ProviderSiteId = ((NGValue)reader["provider_site_id"]).GetString(),
                SuperbillBodyImageId = ((NGValue)reader["superbill_body_image_id"]).GetSysGuidSafe(),
                OptClaimValue1 = ((NGValue)reader["opt_claim_value_1"]).GetString(),
                OptClaimValue2 = ((NGValue)reader["opt_claim_value_2"]).GetString(),
                ServiceItemLibraryId = ((NGValue)reader["service_item_lib_id"]).GetSysGuidSafe(),
                SimExceptionId = ((NGValue)reader["sim_exception_id"]).GetSysGuidSafe(),
                ContractId = ((NGValue)reader["contract_id"]).GetSysGuidSafe(),
                ContractExceptionId = ((NGValue)reader["contract_exception_id"]).GetSysGuidSafe(),
                ProvLocCd = ((NGValue)reader["prov_loc_cd"]).GetString(),
                CliaNumber = ((NGValue)reader["clia_nbr"]).GetString(),
                SuspendedEffectiveDate = ((NGValue)reader["suspended_eff_date"]).GetString(),
                TaxonomyId = ((NGValue)reader["taxonomy_id"]).GetSysGuidSafe(),
                DefaultPayerIndicator = ((NGValue)reader["default_payer_ind"]).GetBooleanSafe(),
                DefaultLocationIndicator = ((NGValue)reader["default_location_ind"]).GetBooleanSafe(),
                SubmitterGroupId = ((NGValue)reader["submitter_group_id"]).GetSysGuidSafe(),
                CreateTimestamp = ((NGValue)reader["create_timestamp"]).GetDateTimeSafe(),
                CreatedBy = ((NGValue)reader["created_by"]).GetInt32(),
                ModifyTimestamp = ((NGValue)reader["modify_timestamp"]).GetDateTimeSafe(),
                ModifiedBy = ((NGValue)reader["modified_by"]).GetInt32(),
                SuperviseExceptionIndicator = ((NGValue)reader["supervise_exception_ind"]).GetBooleanSafe(),
                EnableRtaIndicator = ((NGValue)reader["enable_rta_ind"]).GetBooleanSafe(),
                BillSsnIndicator = ((NGValue)reader["bill_ssn_ind"]).GetBooleanSafe(),
            };
        }

        private IEnumerable<ProviderPracticePayerData> Read(string where, params SmartParam[] parameters)
        {
            var returnList = new List<ProviderPracticePayerData>();
            try
            {
                // The where fragment from the public methods starts with a space, so joining it
                // after " WHERE " still leaves the keywords separated.
                string sql = "SELECT " + ColumnNames + " from provider_practice_payers ";
                if (!string.IsNullOrEmpty(where))
                {
                    sql += " WHERE " + where;
                }

                // With no injected client, a temporary one is opened from
                // InstanceMgr.ProcessInstance and disposed by the using block once all rows have
                // been read.
                if (_dbClient == null)
                {
                    using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        returnList = ExecuteRead(returnList, sql, dbClient, parameters);
                    }
                }
                else
                {
                    returnList = ExecuteRead(returnList, sql, _dbClient, parameters);
                }

                return returnList;

            }
            catch (Exception )
            {
                // Rethrows the same exception with its stack trace intact, so callers see database
                // errors exactly as if there were no catch.
                throw;
            }
        }

        /// <summary>
        /// Appends to the list it is given and returns that same list, so Read's returnList is
        /// filled in place.
        /// </summary>
        private List<ProviderPracticePayerData> ExecuteRead(List<ProviderPracticePayerData> ret, string sql, DatabaseClient client, params SmartParam[] parameters)
        {
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                // Every row is read and mapped before the reader is disposed, so callers enumerate
                // an in-memory list after the connection work is done.
                while (reader.Read())
                {
                    ret.Add(FromReader(reader));
                }
            }
            return ret;
        }
	}
}
