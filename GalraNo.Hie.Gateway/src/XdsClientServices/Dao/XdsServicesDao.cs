using System;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.Dao
{
    /// <summary>
    /// Repository pattern to return data objects to access method (no business logic).
    /// </summary>
    public class XdsServicesDao : IXdsServicesDao
    {
        private readonly DbConfigSection config;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="config">The DB config section</param>
        public XdsServicesDao(DbConfigSection config)
        {
            if (config == null)
            {
                throw new ArgumentNullException("config");
            }

            this.config = config;
        }

        /// <summary>
        /// Generates a new OID in the ID standard for MPIs.  (i.e. 2.16.840.1.113883.3.109.*****)
        /// </summary>
        /// <returns>String representation of the new OID representing a MRN</returns>
        public string GenerateOid()
        {
            return this.GenerateOid("2.16.840.1.113883.3.109");
        }

        /// <summary>
        /// Generates a new OID in the ID standard for MPId's.  (i.e. 2.16.840.1.113883.3.109.*****)
        /// </summary>
        /// <param name="root">The root OID.</param>
        /// <returns>String representation of the new OID representing a MRN</returns>
        public string GenerateOid(string root)
        {
            // A new context per call; disposing it releases the connection once the counter is
            // read.
            using (var conn = new XdsClientServicesDataContext(this.config.ConnectionString))
            {
                int? resultCode = null;
                string resultMessage = string.Empty;
                long? oidSegment = null;

                // Each call consumes the next value of the xds_id counter, so two calls never
                // yield the same segment while the database counter only increases.
                conn.ng_get_system_counter_nbr(ref resultCode, ref resultMessage, "xds_id", ref oidSegment);
                // A null result code also counts as failure, because null compared with 0 is not
                // equal.
                if (resultCode != 0)
                {
                    throw new Exception($"Failed to generate new Xds OID with '{resultMessage}'");
                }

                // If the counter came back null, ToString gives an empty segment.
                return new Oid(root, oidSegment.ToString()).ToString();
            }
        }
    }
}
