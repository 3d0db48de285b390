/*
 * Queries pricing regions in two ways: a library description from library_mstr, and rows of
 * pricing_region_mstr joined to pricing_region_loc_xref on pricing region id. GetSimLibId narrows
 * that join to one region library, one location and a service date inside the row's effective
 * range, and returns the service item library id of the first match. Read adds a filter that keeps
 * only rows whose delete_ind is 'N'. Like GetPricingRegionLibDescription, it uses the
 * constructor's DatabaseClient when present, or opens and disposes its own on
 * InstanceMgr.ProcessInstance.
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
    public class PricingRegionMasterDataAccess : IPricingRegionMasterDataAccess
    {
        /// <summary>
        /// Null unless injected; an injected client is used here but not disposed.
        /// </summary>
        private DatabaseClient _dbClient;

        public PricingRegionMasterDataAccess()
        {
        }

        public PricingRegionMasterDataAccess(DatabaseClient dbClient)
        {
            this._dbClient = dbClient;
        }

        /// <summary>
        /// Gets the Pricing Region description from the Library Master using the Pricing Region ID.
        /// </summary>
        /// <param name="pricingRegionLibId">Pricing Region ID.</param>
        /// <returns>The description for the Pricign Region. An empty string is returned if not found.</returns>
        public string GetPricingRegionLibDescription(Guid pricingRegionLibId)
        {
            // Stays empty when no library_mstr row matches, which is how callers see that nothing
            // was found.
            var description = string.Empty;
            // The literal library_type='PR' limits the lookup to rows of that type, so a
            // library_id of any other type gives an empty string.
            string sql = "select description from library_mstr where library_id=@pricingRegionLibId and library_type='PR'";

            if (this._dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataReader reader = new SmartDataReader(sql, client, new SmartParam("@pricingRegionLibId", pricingRegionLibId)))
                    {
                        // Only the first row is read, and its value is taken with ToString rather
                        // than a typed getter.
                        if (reader.Read())
                        {
                            description = reader["description"].ToString();
                        }
                    }
                }
            }
            else
            {
                // Runs the same query as the branch above, but on the injected client, which is
                // left open.
                using (SmartDataReader reader = new SmartDataReader(sql, this._dbClient, new SmartParam("@pricingRegionLibId", pricingRegionLibId)))
                {
                    if (reader.Read())
                    {
                        description = reader["description"].ToString();
                    }
                }
            }

            return description;
        }

        /// <summary>
        /// Gets the Service Item Library ID from the Pricing Region Master for the passed in Location ID in the passed in Pricing Region ID for the passed in Service Date.
        /// </summary>
        /// <param name="pricingRegionLibId">The Pricing Region ID.</param>
        /// <param name="locationId">The Location ID.</param>
        /// <param name="serviceDate">The Service Date.  It's a "charge_entry" date.</param>
        /// <returns>The Service Item Library ID for the Pricing Region's PricingRegionMasterRecord that has the Loaction ID and the Service Date.</returns>
        public Guid GetSimLibId(Guid pricingRegionLibId, Guid locationId, DateTime serviceDate)
        {
            var data = new List<PricingRegionMasterData>();
            var parameters = new List<SmartParam>();

            // The column names use the mstr and xref aliases defined in Read's join, so this
            // fragment only works when passed through Read.
            var qry = " mstr.library_id=@PricingRegionLibId and xref.location_id = @LocationId";
            parameters.Add(new SmartParam("@PricingRegionLibId", pricingRegionLibId));
            parameters.Add(new SmartParam("@LocationId", locationId));

            // We need a good service date.
            if (serviceDate.Equals(DateTime.MinValue) || serviceDate.Equals(DateTime.MaxValue))
            {
                // DateTime.MinValue and DateTime.MaxValue count as unset, and the exception is
                // thrown before any query runs.
                throw new ArgumentException("PricingRegionMasterDataAccess:  Service Date must be set.");
            }

            // The service date is sent as the string from NGValue's GetDateInyyyyMMdd, not as a
            // DateTime.
            var svcDateString = new NGValue(serviceDate).GetDateInyyyyMMdd();

            // The Service Date needs to be within the record's Eff Date and Exp Date range.
            qry += " and (eff_date<=@ServiceDateString1 and exp_date>=@ServiceDateString2) ";
            // The same value is bound under two names, one for each comparison. Both bounds are
            // inclusive, so a row whose eff_date or exp_date equals the service date still
            // matches.
            parameters.Add(new SmartParam("@ServiceDateString1", svcDateString));
            parameters.Add(new SmartParam("@ServiceDateString2", svcDateString));

            // Read appends AND mstr.delete_ind = 'N', so deleted master rows never match.
            data = this.Read(qry, parameters.ToArray()).ToList();

            // When several rows match, the first one the reader returns is used; no ORDER BY
            // decides which one that is.
            var item = data.FirstOrDefault();

            if (item != null)
            {
                return item.ServiceItemLibraryId;
            }

            // Guid.Empty means no active row covers this region, location and date.
            return Guid.Empty;
        }

        /// <summary>
        /// Returns every non-deleted master row joined to each of its location cross-references, so
        /// one master row appears once for each location.
        /// </summary>
        public IEnumerable<PricingRegionMasterData> GetAll()
        {
            return this.Read(string.Empty);
        }

        private string ColumnNames
        {
            get
            {
                // Each name carries the mstr alias from Read's join, while FromReader looks the
                // columns up by their bare names.
                return @" mstr.pricing_region_id,
                                mstr.service_item_lib_id,  
                                mstr.description,  
                                mstr.delete_ind, 
                                mstr.created_by, 
                                mstr.modified_by, 
                                mstr.create_timestamp, 
                                mstr.modify_timestamp, 
                                mstr.row_timestamp, 
                                mstr.library_id ";
            }
        }

        private PricingRegionMasterData FromReader(SmartDataReader reader)
        {
            return new PricingRegionMasterData
            {
                PricingRegionId = reader["pricing_region_id"].GetSysGuidSafe(),
                ServiceItemLibraryId = reader["service_item_lib_id"].GetSysGuidSafe(),
                Description = reader["description"].GetString(),
                DeleteIndicator = reader["delete_ind"].GetBooleanSafe(),
                CreatedBy = reader["created_by"].GetInt32(),
                ModifiedBy = reader["modified_by"].GetInt32(),
                CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe(),
                ModifyTimestamp = reader["modify_timestamp"].GetDateTimeSafe(),
                LibraryId = reader["library_id"].GetSysGuidSafe()
            };
        }

        private IEnumerable<PricingRegionMasterData> Read(string where, params SmartParam[] parms)
        {
            var ret = new List<PricingRegionMasterData>();

            // Inner join: a master row with no location cross-reference is never returned.
            string sql = " SELECT " + this.ColumnNames + @" FROM pricing_region_mstr mstr
                            INNER JOIN pricing_region_loc_xref xref
                            ON xref.pricing_region_id = mstr.pricing_region_id ";

            if (!string.IsNullOrEmpty(where))
            {
                sql = sql + " WHERE " + where;
            }

            // Adds the deleted-row filter in both cases. An empty where gives "... WHERE
            // mstr.delete_ind = 'N'". GetSimLibId's fragment gives "... WHERE
            // mstr.library_id=@PricingRegionLibId and ... AND mstr.delete_ind = 'N'", with no
            // parentheses around the caller's fragment.
            sql = sql + (string.IsNullOrEmpty(where) ? " WHERE" : " AND") + " mstr.delete_ind = 'N' ";

            if (this._dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = this.ExecuteRead(ret, sql, client, parms);
                }
            }
            else
            {
                ret = this.ExecuteRead(ret, sql, this._dbClient, parms);
            }

            return ret;
        }

        /// <summary>
        /// Appends to the list it is given and returns that same instance, reading every row before
        /// the reader is closed.
        /// </summary>
        private List<PricingRegionMasterData> ExecuteRead(List<PricingRegionMasterData> ret, string sql, DatabaseClient client, SmartParam[] parameters)
        {
            using (SmartDataReader reader = new SmartDataReader(sql, client, parameters))
            {
                while (reader.Read())
                {
                    ret.Add(this.FromReader(reader));
                }
            }

            return ret;
        }
    }
}
