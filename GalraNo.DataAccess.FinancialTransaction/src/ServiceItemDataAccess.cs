/*
 * Reads service item rows from service_item_mstr into ServiceItemData objects, and also looks up a
 * library's description and a per-payer patient-responsibility flag. Each public query method
 * builds a WHERE fragment and a matching list of SmartParam values. It then hands both to one of
 * three private readers, Read, ReadWithoutDeleteIndicator or ReadCPT4LookUp, which wrap the
 * fragment in a fixed SELECT and map each row through FromReader or FromReaderForCPT4. The only
 * shared state is _dbClient: when it is set, every query runs on that client; otherwise each call
 * opens its own DatabaseClient for InstanceMgr.ProcessInstance and disposes it when done. In most
 * methods, passing DateTime.MinValue for a date drops that date's filter.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;

namespace GalraNo.DataAccess.FinancialTransaction
{
    /// <summary>
    /// Service Item Data Access
    /// </summary>
    public class ServiceItemDataAccess : IServiceItemDataAccess
    {
        /// <summary>
        /// Optional caller-supplied client. When it is null, each query creates, uses and disposes
        /// a DatabaseClient of its own. When it is set, every query runs on it and this class never
        /// disposes it, so its lifetime stays with the caller.
        /// </summary>
        private DatabaseClient _dbClient;

        /// <summary>
        /// This default constructor should be used for Injecting the Data Access
        /// </summary>
        public ServiceItemDataAccess()
        { }

        /// <summary>
        /// This constructor should be used for Passing Database Client. (Note: This Database should not be Disposed.)
        /// </summary>
        /// <param name="dbClient"></param>
        public ServiceItemDataAccess(DatabaseClient dbClient)
        {
            // No null check is made, so passing null gives the same per-call connection behaviour
            // as the parameterless constructor.
            this._dbClient = dbClient;
        }

        /// <summary>
        /// GetServiceItemLibraryDescription
        /// </summary>
        /// <param name="serviceItemLibraryId">serviceItemLibraryId</param>
        /// <returns>Description</returns>
        public string GetServiceItemLibraryDescription(Guid serviceItemLibraryId)
        {
            // Stays empty when no non-deleted library row has this id, so a missing or deleted
            // library yields an empty string rather than null.
            var description = string.Empty;

            var paramArray = new[]
                                 {
                                     new SmartParam("@ServiceItemLibraryId", serviceItemLibraryId)
                                 };
            // Only library rows whose delete_ind is 'N' are visible, and the id is bound as a
            // parameter rather than written into the text.
            var selectClause = @"select description from library_mstr
                            where library_id = @ServiceItemLibraryId
                            and delete_ind = 'N'";
            if (this._dbClient == null)
            {
                // The temporary client is disposed at the end of this block, after the nested
                // reader has already been closed by its own using.
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (var reader = new SmartDataReader(selectClause, dbClient, paramArray))
                    {
                        // Every row overwrites description, so if more than one row matched, the
                        // last one read is the one returned.
                        while (reader.Read())
                        {
                            description = reader["description"].GetString();
                        }
                    }
                }
            }
            else
            {
                // An injected client is used as is and stays open after the reader closes.
                using (var reader = new SmartDataReader(selectClause, this._dbClient, paramArray))
                {
                    while (reader.Read())
                    {
                        description = reader["description"].GetString();
                    }
                }
            }
            return description;
        }

        /// <summary>
        /// Method to get list of SIM based on search criteria based on library Id.
        /// </summary>
        /// <param name="serviceItemLibraryId">Service Item Library Id</param>
        /// <param name="serviceDate">Service Date</param>
        /// <param name="encounterTimestamp">Timestamp</param>
        /// <param name="searchCriteria">Search Criteria</param>
        /// <returns>List of ServiceItemDatas</returns>
        public IEnumerable<ServiceItemData> GetSims(Guid serviceItemLibraryId, DateTime serviceDate, DateTime encounterTimestamp, String searchCriteria)
        {
            // An empty library id is rejected with ArgumentException before any SQL is built or
            // any connection is opened.
            if (serviceItemLibraryId.Equals(Guid.Empty))
            {
                throw new ArgumentException("GetSims requires that the ServiceItemLibraryId be passed in");
            }

            // Append additional where on library Id.
            string where = @"service_item_lib_id=@ServiceItemLibId and (sim.description like @SearchCriteria1 or sim.cpt4_code_id like @SearchCriteria2 or sim.service_item_id like @SearchCriteria3) ";
            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@ServiceItemLibId", serviceItemLibraryId));
            // The search text is wrapped for a contains-match: "993" becomes "%993%". A null or
            // empty searchCriteria gives "%%", which matches every non-null description, CPT4 code
            // or service item id. Any % or _ typed by the user keeps its LIKE meaning, since the
            // text is not escaped.
            var searchPattern = "%" + searchCriteria + "%";
            // Each of the three LIKE placeholders gets its own parameter carrying the same
            // pattern, so a row matches when any one of the three columns contains the text.
            parameters.Add(new SmartParam("@SearchCriteria1", searchPattern));
            parameters.Add(new SmartParam("@SearchCriteria2", searchPattern));
            parameters.Add(new SmartParam("@SearchCriteria3", searchPattern));
            // The two date filters are independent. With both serviceDate and encounterTimestamp
            // set, a row must be effective on both dates; a date left at DateTime.MinValue skips
            // its check.
            if (!serviceDate.Equals(DateTime.MinValue))
            {
                where += " AND @DateOfService BETWEEN eff_date AND exp_date ";
                // The date is bound as the value from NGValue.GetDateInyyyyMMdd, and BETWEEN makes
                // both eff_date and exp_date inclusive bounds.
                parameters.Add(new SmartParam("@DateOfService", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            }
            if (!encounterTimestamp.Equals(DateTime.MinValue))
            {
                where += " AND @EncounterTimeStamp BETWEEN sim.eff_date AND sim.exp_date ";
                parameters.Add(new SmartParam("@EncounterTimeStamp", new NGValue(encounterTimestamp).GetDateInyyyyMMdd()));
            }
            where += " AND sim.place_of_service is NOT Null AND len(sim.place_of_service) > 0 ";
            // The place_of_service condition is appended last and unconditionally, so items with a
            // null or empty place of service never appear in search results. Read then adds its
            // delete filters on top.
            return Read(where, parameters.ToArray());
        }

        /// <summary>
        /// Same search as GetSims, but across several libraries. GetSimLibraryIdsWhere writes the
        /// library ids into the SQL text as quoted literals, so only the search text and the dates
        /// are bound as parameters here.
        /// </summary>
        public IEnumerable<ServiceItemData> GetSimsWithMultipleLibraries(List<ServiceItemLibraryData> serviceItemLibraries, DateTime serviceDate, DateTime encounterTimestamp, string searchCriteria)
        {
            // An empty list throws before an empty IN list could be built. A null list fails
            // inside Count() with ArgumentNullException instead.
            if (serviceItemLibraries.Count() == 0)
            {
                throw new ArgumentException("GetSims requires that the ServiceItemLibraryId be passed in");
            }

            // For two libraries, the fragment starts "service_item_lib_id in('id1', 'id2')",
            // followed by the same three-way LIKE test as GetSims.
            string where = string.Format("service_item_lib_id in({0}) and (sim.description like @SearchCriteria1 or sim.cpt4_code_id like @SearchCriteria2 or sim.service_item_id like @SearchCriteria3) ", GetSimLibraryIdsWhere(serviceItemLibraries));
            List<SmartParam> parameters = new List<SmartParam>();
            var searchPattern = "%" + searchCriteria + "%";
            parameters.Add(new SmartParam("@SearchCriteria1", searchPattern));
            parameters.Add(new SmartParam("@SearchCriteria2", searchPattern));
            parameters.Add(new SmartParam("@SearchCriteria3", searchPattern));
            if (!serviceDate.Equals(DateTime.MinValue))
            {
                where += " AND @DateOfService BETWEEN eff_date AND exp_date ";
                parameters.Add(new SmartParam("@DateOfService", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            }
            if (!encounterTimestamp.Equals(DateTime.MinValue))
            {
                where += " AND @EncounterTimeStamp BETWEEN sim.eff_date AND sim.exp_date ";
                parameters.Add(new SmartParam("@EncounterTimeStamp", new NGValue(encounterTimestamp).GetDateInyyyyMMdd()));
            }
            where += " AND sim.place_of_service is NOT Null AND len(sim.place_of_service) > 0 ";
            // Goes through Read, so the same joins and delete filters as GetSims apply to every
            // library in the list.
            return Read(where, parameters.ToArray());

        }

        /// <summary>
        /// Method to get sims of a particular library based on
        /// servicesDate.
        /// </summary>
        /// <param name="serviceItemLibId">Service Item Library Id</param>
        /// <param name="serviceDate">Service Date</param>
        /// <returns>List of ServiceItemDatas</returns>
        public IEnumerable<ServiceItemData> GetSimsInLibrary(Guid serviceItemLibId, DateTime serviceDate)
        {
            // Unlike GetSims, an empty library id is not rejected here; it is bound as is, and the
            // query returns whatever rows carry that id.
            List<SmartParam> parameters = new List<SmartParam>();
            string where = " service_item_lib_id = @libraryId ";
            parameters.Add(new SmartParam("@libraryId", serviceItemLibId));

            // With DateTime.MinValue, every non-deleted item in the library is returned, whatever
            // its effective range.
            if (!serviceDate.Equals(DateTime.MinValue))
            {
                //IGNX-811 – When a service item library is changed, the same service item code does not map to its new service item library.
                where += " AND (eff_date <= @ServiceDate1 AND exp_date >= @ServiceDate2) ";
                // Two parameters carry the same date for the two comparisons. The range is
                // inclusive at both ends, so an item whose exp_date equals the service date still
                // matches.
                parameters.Add(new SmartParam("@ServiceDate1", new NGValue(serviceDate).GetDateInyyyyMMdd()));
                parameters.Add(new SmartParam("@ServiceDate2", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            }

            // Read narrows this further to items whose own delete_ind and whose library's
            // delete_ind are 'N'. Because its join to cpt4_code_mstr is an inner join, it also
            // keeps only items with a matching row there.
            return Read(where, parameters.ToArray());
        }

        /// <summary>
        /// GetFirstServiceItem
        /// </summary>
        /// <param name="serviceItemId">serviceItemId</param>
        /// <param name="serviceDate">serviceDate</param>
        /// <param name="serviceItemLibraryId">serviceItemLibraryId</param>
        /// <returns>ServiceItemData</returns>
        public ServiceItemData GetFirstServiceItem(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId)
        {
            var items = GetServiceItem(serviceItemId, serviceDate, serviceItemLibraryId);
            // FirstOrDefault returns null when nothing matched. The query has no ORDER BY, so when
            // several rows match, the one returned depends on the order the database produces.
            return items.FirstOrDefault();
        }

        /// <summary>
        /// GetFirstServiceItemWithoutDeleteIndicator
        /// </summary>
        /// <param name="serviceItemId">serviceItemId</param>
        /// <param name="serviceDate">serviceDate</param>
        /// <param name="serviceItemLibraryId">serviceItemLibraryId</param>
        /// <returns>ServiceItemData</returns>
        public ServiceItemData GetFirstServiceItemWithoutDeleteIndicator(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId)
        {
            // Same as GetFirstServiceItem, but the result can be a deleted item or an item from a
            // deleted library.
            var items = GetServiceItemWithoutDeleteIndicator(serviceItemId, serviceDate, serviceItemLibraryId);
            return items.FirstOrDefault();
        }

        /// <summary>
        /// GetServiceItem
        /// </summary>
        /// <param name="serviceItemId">serviceItemId</param>
        /// <param name="serviceDate">serviceDate</param>
        /// <param name="serviceItemLibraryId">serviceItemLibraryId</param>
        /// <returns>IEnumerable of ServiceItemData</returns>
        public IEnumerable<ServiceItemData> GetServiceItem(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId)
        {
            var where = "";
            List<SmartParam> parameters = new List<SmartParam>();
            where += " service_item_lib_id = @ServiceItemLibraryId ";

            // The library condition is always present, so the fragment is never empty and Read
            // always appends its delete filter.
            parameters.Add(new SmartParam("@ServiceItemLibraryId", serviceItemLibraryId));

            // A null, empty or whitespace id drops the id filter, so every item in the library
            // (within the date, if one is given) is returned.
            if (!string.IsNullOrWhiteSpace(serviceItemId))
            {
                // Trimming here and rtrim(ltrim(...)) on the column make padding irrelevant on
                // either side: " 99213 " matches a stored "99213  ".
                serviceItemId = serviceItemId.Trim();
                where += " AND rtrim(ltrim(service_item_id)) = @ServiceItemId ";
                parameters.Add(new SmartParam("@ServiceItemId", serviceItemId));
            }

            // DateTime.MinValue skips the date filter; any other value must fall within eff_date
            // and exp_date inclusive.
            if (!serviceDate.Equals(DateTime.MinValue))
            {
                where += " AND @DateOfService BETWEEN eff_date AND exp_date ";
                parameters.Add(new SmartParam("@DateOfService", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            }
            return Read(where, parameters.ToArray());
        }

        /// <summary>
        /// GetServiceItemWithoutDeleteIndicator
        /// </summary>
        /// <param name="serviceItemId">serviceItemId</param>
        /// <param name="serviceDate">serviceDate</param>
        /// <param name="serviceItemLibraryId">serviceItemLibraryId</param>
        /// <returns>IEnumerable of ServiceItemData</returns>
        public IEnumerable<ServiceItemData> GetServiceItemWithoutDeleteIndicator(
            string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId)
        {
            var where = "";
            List<SmartParam> parameters = new List<SmartParam>();
            where += " service_item_lib_id = @ServiceItemLibraryId ";

            parameters.Add(new SmartParam("@ServiceItemLibraryId", serviceItemLibraryId));

            // Id trimming and date handling are identical to GetServiceItem; only the reader at
            // the end differs.
            if (!string.IsNullOrWhiteSpace(serviceItemId))
            {
                serviceItemId = serviceItemId.Trim();
                where += " AND rtrim(ltrim(service_item_id)) = @ServiceItemId ";
                parameters.Add(new SmartParam("@ServiceItemId", serviceItemId));
            }

            if (!serviceDate.Equals(DateTime.MinValue))
            {
                where += " AND @DateOfService BETWEEN eff_date AND exp_date ";
                parameters.Add(new SmartParam("@DateOfService", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            }

            // ReadWithoutDeleteIndicator puts no delete_ind condition on the item, the library or
            // the place-of-service code, so soft-deleted rows of all three can come back.
            return ReadWithoutDeleteIndicator(where, parameters.ToArray());
        }

        /// <summary>
        /// GetServiceItemDataByCPT4CodeWith
        /// </summary>
        /// <param name="cpt4CodeID">cpt4CodeID</param>
        /// <param name="serviceItemLibraryID">serviceItemLibraryID</param>
        /// <param name="serviceDate">serviceDate</param>
        /// <returns>IEnumerable of ServiceItemData</returns>
        public IEnumerable<ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID, Guid serviceItemLibraryID, DateTime serviceDate)
        {
            // Two lookups run as one UNION: items whose service_item_id equals the code, and items
            // whose cpt4_code_id equals it, both limited to this library and to serviceDate. Each
            // branch has its own placeholders, so the library id and the code are each bound twice
            // and the date four times, under distinct names.
            List<SmartParam> parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@serviceItemLibId1", serviceItemLibraryID));
            parameters.Add(new SmartParam("@serviceItemLibId2", serviceItemLibraryID));
            parameters.Add(new SmartParam("@cpt4CodeID1", cpt4CodeID));
            parameters.Add(new SmartParam("@cpt4CodeID2", cpt4CodeID));
            // serviceDate is not compared with DateTime.MinValue here, so the date range filter
            // always applies.
            parameters.Add(new SmartParam("@DateOfService1", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@DateOfService2", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@DateOfService3", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@DateOfService4", new NGValue(serviceDate).GetDateInyyyyMMdd()));

            string simWhere = " ";
            simWhere += "service_item_lib_id = @serviceItemLibId1 ";
            simWhere += " AND (sim.service_item_id = @cpt4CodeID1) ";
            simWhere += " AND (eff_date <= @DateOfService1 AND exp_date >= @DateOfService2) ";
            // delete_ind <> 'Y' admits any value other than 'Y'. A NULL delete_ind does not
            // satisfy the comparison in SQL, so such rows are left out.
            simWhere += " AND sim.delete_ind <> 'Y' ";

            string cpt4Where = " ";
            cpt4Where += "service_item_lib_id = @serviceItemLibId2 ";
            cpt4Where += " AND (sim.cpt4_code_id = @cpt4CodeID2) ";
            cpt4Where += " AND (eff_date <= @DateOfService3 AND exp_date >= @DateOfService4) ";
            cpt4Where += " AND sim.delete_ind <> 'Y' ";

            // ReadCPT4LookUp tags the first branch 'A' and the second 'B' and sorts by that tag.
            // Service-item-id matches therefore come before CPT4-code matches, and a row that
            // matches both appears once in each group.
            return ReadCPT4LookUp(simWhere, cpt4Where, parameters.ToArray());
        }

        /// <summary>
        /// Multi-library form of the lookup above. GetSimLibraryIdsWhere inlines the same library
        /// list into both branches, while the code and date stay as parameters. An empty list
        /// yields an empty IN list in both branches.
        /// </summary>
        public IEnumerable<ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID, List<ServiceItemLibraryData> serviceItemLibraries, DateTime serviceDate)
        {
            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@cpt4CodeID1", cpt4CodeID));
            parameters.Add(new SmartParam("@cpt4CodeID2", cpt4CodeID));
            parameters.Add(new SmartParam("@DateOfService1", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@DateOfService2", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@DateOfService3", new NGValue(serviceDate).GetDateInyyyyMMdd()));
            parameters.Add(new SmartParam("@DateOfService4", new NGValue(serviceDate).GetDateInyyyyMMdd()));

            // The \r\n and the padding only lay out the SQL text; the conditions are the same as
            // in the single-library overload.
            var simWhere = string.Format(
                " service_item_lib_id in ({0}) AND (sim.service_item_id = @cpt4CodeID1) \r\n" +
                "                                     AND (eff_date <= @DateOfService1 AND exp_date >= @DateOfService2) \r\n" +
                "                                     AND sim.delete_ind <> 'Y' ", GetSimLibraryIdsWhere(serviceItemLibraries));

            var cpt4Where = string.Format(
                " service_item_lib_id in ({0}) AND (sim.cpt4_code_id = @cpt4CodeID2) \r\n" +
                "                                    AND (eff_date <= @DateOfService3 AND exp_date >= @DateOfService4) \r\n" +
                "                                     AND sim.delete_ind <> 'Y' ", GetSimLibraryIdsWhere(serviceItemLibraries));

            return ReadCPT4LookUp(simWhere, cpt4Where, parameters.ToArray());
        }

        /// <summary>
        /// IsPatientResponsibleForSimForPayer
        /// </summary>
        /// <param name="serviceItemId">serviceItemId</param>
        /// <param name="serviceItemLibraryId">serviceItemLibraryId</param>
        /// <param name="payerId">payerId</param>
        /// <returns>True of False if this payer is respnsible for the current service item for the given library</returns>
        public bool IsPatientResponsibleForSimForPayer(string serviceItemId, Guid serviceItemLibraryId, Guid payerId)
        {
            var sql = string.Empty;
            // The result is true only when a payer-group row for this item, library and payer
            // exists with force_pat_resp_ind set.
            sql =
                @" SELECT slpg.force_pat_resp_ind 
                FROM service_item_mstr sim 
                JOIN sim_lib_payer_groups slpg 
                    on sim.service_item_lib_id = slpg.service_item_lib_id 
                    and sim.service_item_id = slpg.service_item_id
                    and slpg.payer_id = @PayerId
                WHERE sim.service_item_lib_id = @ServiceItemLibraryId and sim.service_item_id = @ServiceItemId
                AND sim.delete_ind = 'N' AND slpg.force_pat_resp_ind = 'Y' ";

            // The payer id is used in the join, and the library and item ids in the WHERE.
            // serviceItemId is compared exactly as given, without the trimming that GetServiceItem
            // applies.
            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@PayerId", payerId));
            parameters.Add(new SmartParam("@ServiceItemLibraryId", serviceItemLibraryId));
            parameters.Add(new SmartParam("@ServiceItemId", serviceItemId));

            bool isPatientResponsible = false;
            // Same connection choice as the other queries: a temporary client scoped to this call,
            // or the injected one left open.
            if (this._dbClient == null)
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    isPatientResponsible = this.ExecuteIsPatientResponsibleForSimForPayer(sql, parameters, dbClient);
                }
            }
            else
            {
                isPatientResponsible = this.ExecuteIsPatientResponsibleForSimForPayer(sql, parameters, this._dbClient);
            }

            // False when no row matched. That covers an unknown or deleted item, no payer-group
            // row for this payer, and a row whose flag is not 'Y'.
            return isPatientResponsible;
        }

        /// <summary>
        /// Executes the statement to determin if a sim is patient responsible
        /// </summary>
        /// <param name="sql">The statement</param>
        /// <param name="parameters">The parameters</param>
        /// <param name="dbClient">The data client</param>
        /// <returns>True if Patient is responsible</returns>
        private bool ExecuteIsPatientResponsibleForSimForPayer(string sql, List<SmartParam> parameters, DatabaseClient dbClient)
        {
            // The result is loaded into a SmartDataTable only to count its rows; any row means
            // true. The table is disposed before the value is returned.
            using (var smartDataTable = new SmartDataTable(sql, dbClient, parameters.ToArray()))
            {
                return smartDataTable.Count > 0;
            }
        }

        #region Private Methods
        /// <summary>
        /// Method to create ServiceItemData from Reader.
        /// </summary>
        /// <param name="reader">Data reader</param>
        /// <returns>ServiceItemData</returns>
        private ServiceItemData FromReader(SmartDataReader reader)
        {
            // Each column read here must be selected by ColumnNames, so a new field has to be
            // added to both the column list and this initializer. Several values use ToString()
            // rather than a nullable getter, so for a database null their result depends on what
            // that value's ToString returns.
            var serviceItemData = new ServiceItemData
            {
                SimLibraryId = reader["service_item_lib_id"].GetSysGuidSafe(),
                ServiceItemId = (reader["service_item_id"]).ToString(),
                ServiceItemDescription = reader["description"].GetNullableString(),
                FacilityPrice = reader["current_price_facility"].GetNullableDecimal(),
                NonFacilityPrice = reader["current_price"].GetNullableDecimal(),
                PlaceOfService = reader["place_of_service"].GetNullableString(),
                CPT4Code = reader["cpt4_code_id"].GetString(),
                DefQuantity = reader["def_quantity"].GetNullableInt32(),
                ModifierId1 = reader["modifier_1"].GetNullableString(),
                ModifierId2 = reader["modifier_2"].GetNullableString(),
                UserDefinedNonFacilityPrice1 = reader["user_defined1_amt"].GetNullableDecimal(),
                UserDefinedFacilityPrice1 = reader["user_defined1_amt_facility"].GetNullableDecimal(),
                UserDefinedNonFacilityPrice2 = reader["user_defined2_amt"].GetNullableDecimal(),
                UserDefinedFacilityPrice2 = reader["user_defined2_amt_facility"].GetNullableDecimal(),
                UnassignedBenefitsPrice = reader["unassigned_benefit"].GetNullableDecimal(),
                UnassignedBenefitsFacilityPrice = reader["unassigned_benefit_fac"].GetNullableDecimal(),
                EffectiveDate = reader["eff_date"].GetDateTimeSafe(),
                ExpirationDate = reader["exp_date"].GetDateTimeSafe(),
                Narrative = reader["narrative"].GetNullableString(),
                PlaceOfServiceDescription = reader["pos_description"].ToString(),
                CPT4Description = reader["cpt4_description"].GetNullableString(),
                RentalIndicator = reader["rental_ind"].GetBooleanSafe(),
                RentalDurationPerUnit = reader["rental_duration_per_unit"].GetNullableString(),
                DefSuppressBillingInd = reader["def_suppress_billing_ind"].GetBooleanSafe(),
                PatientResponsibilityInd = reader["pat_resp_ind"].GetBooleanSafe(),
                NationalDrugCode = reader["national_drug_code"].GetNullableString(),
                ComponentCode = reader["component"].GetNullableString(),
                TypeOfService = reader["type_of_service"].ToString(),
                SIMForm = reader["form"].GetNullableString(),
                BaseUnit = reader["base_unit"].GetNullableInt32(),
                AnesthesiaBillingInd = ( reader["anesthesia_billing_ind"]).ToString(),
                BehavioralBillingInd = reader["behavioral_billing_ind"].ToString(),
            };

            // Normalises place of service: "11 " becomes "11", and a value made only of spaces
            // becomes null, so callers need to test for null alone.
            if (serviceItemData.PlaceOfService != null)
            {
                serviceItemData.PlaceOfService = serviceItemData.PlaceOfService.Trim();
                if (string.IsNullOrEmpty(serviceItemData.PlaceOfService))
                {
                    serviceItemData.PlaceOfService = null;
                }
            }
            return serviceItemData;
        }

        /// <summary>
        /// Method to create ServiceItemData from Reader for CPT4LookUp.
        /// </summary>
        /// <param name="reader">Data reader</param>
        /// <returns>ServiceItemData</returns>
        private ServiceItemData FromReaderForCPT4(SmartDataReader reader)
        {
            // Mirrors FromReader for the columns in ColumnNamesForCPT4LookUp. That list does not
            // select cpt4_description, type_of_service or behavioral_billing_ind, so those
            // properties are left unset, and the extra 'A'/'B' tag column is never read.
            var serviceItemData = new ServiceItemData
            {
                SimLibraryId = reader["service_item_lib_id"].GetSysGuidSafe(),
                ServiceItemId = (reader["service_item_id"]).ToString(),
                ServiceItemDescription = reader["description"].GetNullableString(),
                PlaceOfService = reader["place_of_service"].GetNullableString(),
                CPT4Code = reader["cpt4_code_id"].GetString(),
                NonFacilityPrice = reader["current_price"].GetNullableDecimal(),
                FacilityPrice = reader["current_price_facility"].GetNullableDecimal(),
                DefQuantity = reader["def_quantity"].GetNullableInt32(),
                ModifierId1 = reader["modifier_1"].GetNullableString(),
                ModifierId2 = reader["modifier_2"].GetNullableString(),
                UserDefinedFacilityPrice1 = reader["user_defined1_amt_facility"].GetNullableDecimal(),
                UserDefinedNonFacilityPrice1 = reader["user_defined1_amt"].GetNullableDecimal(),
                UserDefinedFacilityPrice2 = reader["user_defined2_amt_facility"].GetNullableDecimal(),
                UserDefinedNonFacilityPrice2 = reader["user_defined2_amt"].GetNullableDecimal(),
                UnassignedBenefitsPrice = reader["unassigned_benefit"].GetNullableDecimal(),
                UnassignedBenefitsFacilityPrice = reader["unassigned_benefit_fac"].GetNullableDecimal(),
                EffectiveDate = reader["eff_date"].GetDateTimeSafe(),
                ExpirationDate = reader["exp_date"].GetDateTimeSafe(),
                Narrative = reader["narrative"].GetNullableString(),
                PlaceOfServiceDescription = reader["pos_description"].ToString(),
                RentalIndicator = reader["rental_ind"].GetBooleanSafe(),
                RentalDurationPerUnit = reader["rental_duration_per_unit"].GetNullableString(),
                DefSuppressBillingInd = reader["def_suppress_billing_ind"].GetBooleanSafe(),
                PatientResponsibilityInd = reader["pat_resp_ind"].GetBooleanSafe(),
                NationalDrugCode = reader["national_drug_code"].GetNullableString(),
                ComponentCode = reader["component"].GetNullableString(),
                SIMForm = reader["form"].GetNullableString(),
                BaseUnit = reader["base_unit"].GetNullableInt32(),
                AnesthesiaBillingInd = (reader["anesthesia_billing_ind"]).ToString(),
            };

            // Same place-of-service trimming as FromReader, so both lookups report a blank place
            // of service as null.
            if (serviceItemData.PlaceOfService != null)
            {
                serviceItemData.PlaceOfService = serviceItemData.PlaceOfService.Trim();
                if (string.IsNullOrEmpty(serviceItemData.PlaceOfService))
                {
                    serviceItemData.PlaceOfService = null;
                }
            }
            return serviceItemData;
        }

        /// <summary>
        /// Method to get Columns from database.
        /// </summary>
        private string ColumnNames => @"sim.service_item_lib_id, 
                            sim.service_item_id, 
                            sim.description, 
                            sim.place_of_service, 
                            sim.cpt4_code_id, 
                            sim.current_price, 
                            sim.current_price_facility, 
                            sim.def_quantity, 
                            sim.modifier_1, 
                            sim.modifier_2,
                            sim.user_defined1_amt,
                            sim.user_defined1_amt_facility,
                            sim.user_defined2_amt,
                            sim.user_defined2_amt_facility,
                            sim.unassigned_benefit,
                            sim.unassigned_benefit_fac,
                            sim.eff_date,
                            sim.exp_date,
                            sim.narrative,
                            ct.description as pos_description,
                            cpt4.description as cpt4_description,
                            sim.rental_ind,
                            sim.rental_duration_per_unit,
                            sim.def_suppress_billing_ind,
                            sim.pat_resp_ind, 
                            sim.national_drug_code,
                            sim.component,
                            cpt4.type_of_service,
                            sim.form,
                            sim.base_unit,
                            sim.anesthesia_billing_ind,
                            sim.behavioral_billing_ind";

        /// <summary>
        /// Method to get Columns Names fro CPT4LookUp from database.
        /// </summary>
        private string ColumnNamesForCPT4LookUp => @"sim.service_item_lib_id, 
                            sim.service_item_id, 
                            sim.description, 
                            sim.place_of_service, 
                            sim.cpt4_code_id, 
                            sim.current_price, 
                            sim.current_price_facility, 
                            sim.def_quantity, 
                            sim.modifier_1, 
                            sim.modifier_2,
                            sim.user_defined1_amt,
                            sim.user_defined1_amt_facility,
                            sim.user_defined2_amt,
                            sim.user_defined2_amt_facility,
                            sim.unassigned_benefit,
                            sim.unassigned_benefit_fac,
                            sim.eff_date,
                            sim.exp_date,
                            sim.narrative,
                            ct.description as pos_description,
                            sim.rental_ind,
                            sim.rental_duration_per_unit,
                            sim.def_suppress_billing_ind,
                            sim.pat_resp_ind, 
                            sim.national_drug_code,
                            sim.component,
                            sim.form,
                            sim.base_unit,
                            sim.anesthesia_billing_ind";

        /// <summary>
        /// Helper method to read data
       /// </summary>
       /// <param name="where">where string</param>
        /// <param name="parameters">params for sparm</param>
        /// <returns>IEnumerable of ServiceItemData</returns>
        private IEnumerable<ServiceItemData> Read(string where, params SmartParam[] parameters)
        {
            // ExecuteRead fills this list, so an empty list rather than null is returned when no
            // rows match.
            var ret = new List<ServiceItemData>();

            try
            {
                var sb = new StringBuilder();
                // The inner join to cpt4_code_mstr drops items whose cpt4_code_id has no row
                // there. The join to library_mstr, with its delete_ind = 'N' condition, drops
                // items of deleted libraries.
                sb.AppendLine("SELECT " + this.ColumnNames + " FROM service_item_mstr sim ");
                sb.AppendLine("  JOIN cpt4_code_mstr cpt4");
                sb.AppendLine("      ON cpt4.cpt4_code_id=sim.cpt4_code_id");
                sb.AppendLine("  Join library_mstr lm ");
                sb.AppendLine("     ON lm.library_id = sim.service_item_lib_id ");
                sb.AppendLine("     AND lm.delete_ind = 'N' ");
                // The LEFT OUTER JOIN keeps items whose place of service has no active place_serv
                // code; pos_description is then null for them.
                sb.AppendLine("  LEFT OUTER JOIN code_tables ct");
                sb.AppendLine("      ON sim.place_of_service=ct.code and ct.code_type='place_serv' AND ct.delete_ind = 'N' ");
                // The sim.delete_ind filter is appended only together with a WHERE fragment. Every
                // caller in this class passes a non-empty fragment, so the filter always applies.
                if (!string.IsNullOrEmpty(where))
                {
                    sb.AppendLine(" WHERE " + where);
                    // The callers' fragments are top-level AND chains that keep their ORs inside
                    // parentheses, so this extra AND narrows every alternative.
                    sb.AppendLine(" AND sim.delete_ind = 'N' ");
                }

                if (this._dbClient == null)
                {
                    using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        // ExecuteRead appends to the same list instance it is given and returns
                        // it.
                        ret = this.ExecuteRead(ret, sb.ToString(), dbClient, parameters);
                    }
                }
                else
                {
                    ret = this.ExecuteRead(ret, sb.ToString(), this._dbClient, parameters);
                }
            }
            catch (Exception)
            {
                throw;
            }

            return ret;
        }

        /// <summary>
        /// ReadWithoutDeleteIndicator
        /// </summary>
        /// <param name="where">where caluse</param>
        /// <param name="parameters">SmartParam parameters</param>
        /// <returns>IEnumerable of ServiceItemData</returns>
        private IEnumerable<ServiceItemData> ReadWithoutDeleteIndicator(string where, params SmartParam[] parameters)
        {
            var ret = new List<ServiceItemData>();

            try
            {
                var sb = new StringBuilder();
                // Same SELECT and joins as Read, but without the delete_ind conditions on
                // library_mstr and code_tables.
                sb.AppendLine("SELECT " + this.ColumnNames + " FROM service_item_mstr sim ");
                sb.AppendLine("  JOIN cpt4_code_mstr cpt4");
                sb.AppendLine("      ON cpt4.cpt4_code_id=sim.cpt4_code_id");
                sb.AppendLine("  Join library_mstr lm ");
                sb.AppendLine("     ON lm.library_id = sim.service_item_lib_id ");
                sb.AppendLine("  LEFT OUTER JOIN code_tables ct");
                sb.AppendLine("      ON sim.place_of_service=ct.code and ct.code_type='place_serv' ");
                // No delete filter follows the fragment, unlike in Read.
                if (!string.IsNullOrEmpty(where))
                {
                    sb.AppendLine(" WHERE " + where);
                }

                if (this._dbClient == null)
                {
                    using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        ret = this.ExecuteRead(ret, sb.ToString(), dbClient, parameters);
                    }
                }
                else
                {
                    // Same connection choice as Read: the injected client when set, otherwise a
                    // temporary one disposed after the read.
                    ret = this.ExecuteRead(ret, sb.ToString(), this._dbClient, parameters);
                }
            }
            catch (Exception)
            {
                throw;
            }

            return ret;
        }

        /// <summary>
        /// Helper method to read data
        /// </summary>
        /// <param name="whereSIM">where string for the service item match</param>
        /// <param name="whereCPT4">where string for the CPT4 code match</param>
        /// <param name="parameters">params for sparm</param>
        /// <returns>IEnumerable of ServiceItemData</returns>
        private IEnumerable<ServiceItemData> ReadCPT4LookUp(string whereSIM, string whereCPT4, params SmartParam[] parameters)
        {
            var ret = new List<ServiceItemData>();

            try
            {
                //Matching SIM should exist in the Given Service Item Library and then a matching SIM for a CPT4
                //Code in the Service Item Library and the corresponding matching CPT Default library

                var sb = new StringBuilder();
                // The literal 'A' becomes the 30th column, after the 29 columns of
                // ColumnNamesForCPT4LookUp, and marks rows found by service_item_id.
                sb.AppendLine("SELECT " + this.ColumnNamesForCPT4LookUp + ", 'A' FROM service_item_mstr sim ");
                // This query has no join to cpt4_code_mstr or library_mstr, so items come back
                // even without a CPT4 master row or when their library is deleted.
                sb.AppendLine("  LEFT OUTER JOIN code_tables ct");
                sb.AppendLine("      ON sim.place_of_service=ct.code and ct.code_type='place_serv' AND ct.delete_ind = 'N' ");
                if (!string.IsNullOrEmpty(whereSIM))
                {
                    sb.AppendLine(" WHERE " + whereSIM);
                }

                // UNION drops exact duplicate rows. Because the tag column differs between the
                // branches, duplicates are removed only within a branch.
                sb.AppendLine(" UNION ");

                // The literal 'B' marks rows found by cpt4_code_id.
                sb.AppendLine("SELECT " + this.ColumnNamesForCPT4LookUp + ", 'B' FROM service_item_mstr sim ");
                sb.AppendLine("  LEFT OUTER JOIN code_tables ct");
                sb.AppendLine("      ON sim.place_of_service=ct.code and ct.code_type='place_serv' AND ct.delete_ind = 'N' ");
                if (!string.IsNullOrEmpty(whereCPT4))
                {
                    sb.AppendLine(" WHERE " + whereCPT4);
                }

                // ORDER BY 30 sorts by the tag's column position, so 'A' rows come before 'B'
                // rows, and order within each tag is not fixed. Adding or removing a column in
                // ColumnNamesForCPT4LookUp shifts that position and changes what is sorted on.
                sb.AppendLine(" ORDER BY 30 ");

                if (this._dbClient == null)
                {
                    using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        // ExecuteReadForCPT4 maps with FromReaderForCPT4, whose column set matches
                        // ColumnNamesForCPT4LookUp rather than ColumnNames.
                        ret = this.ExecuteReadForCPT4(ret, sb.ToString(), dbClient, parameters);
                    }
                }
                else
                {
                    ret = this.ExecuteReadForCPT4(ret, sb.ToString(), this._dbClient, parameters);
                }
            }
            catch (Exception)
            {
                throw;
            }

            return ret;
        }

        /// <summary>
        /// Method to execute read
        /// </summary>
        /// <param name="ret">Return value</param>
        /// <param name="sql">SQL</param>
        /// <param name="client">Database client</param>
        /// <param name="parameters">Parameters</param>
        /// <returns>Return value</returns>
        private List<ServiceItemData> ExecuteRead(List<ServiceItemData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            // The reader is disposed when the loop ends or when mapping a row throws.
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    // Rows are mapped one at a time as they are read and appended to the caller's
                    // list.
                    ret.Add(this.FromReader(reader));
                }
            }

            return ret;
        }

        /// <summary>
        /// Method to execute read for CPT4 LookUp
        /// </summary>
        /// <param name="ret">Return value</param>
        /// <param name="sql">SQL</param>
        /// <param name="client">Database client</param>
        /// <param name="parameters">Parameters</param>
        /// <returns>Return value</returns>
        private List<ServiceItemData> ExecuteReadForCPT4(List<ServiceItemData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    // Same loop as ExecuteRead, but with the CPT4 mapper.
                    ret.Add(this.FromReaderForCPT4(reader));
                }
            }

            return ret;
        }

        /// <summary>
        /// Method to create string for services items libraries
        /// </summary>
        /// <param name="serviceItemLibraries">List<ServiceItemLibraryData></param>
        /// <returns>Library ids in string format i.e. 'a1','a2'</returns>
        private string GetSimLibraryIdsWhere(List<ServiceItemLibraryData> serviceItemLibraries)
        {
            // Builds a comma-separated list of single-quoted literals for an SQL IN clause:
            // libraries a1 and a2 give "'a1', 'a2'", and an empty list gives "".
            StringBuilder sb = new StringBuilder("");
            foreach (var slib in serviceItemLibraries)
            {
                // Any single quote in the formatted id is doubled so it stays inside its literal.
                // A null SimLib formats as an empty string and produces ''.
                var libraryId = string.Format("{0}", slib.SimLib).Replace("'", "''");
                // The first entry is written without a leading comma, and each later one is
                // prefixed with ", ".
                if (sb.ToString() == string.Empty)
                {
                    sb.Append(string.Format("'{0}'", libraryId));
                }
                else
                {
                    sb.Append(string.Format(", '{0}'", libraryId));
                }
            }
            return sb.ToString();
        }
        #endregion
    }
}
