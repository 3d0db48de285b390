/*
 * Wraps one ent_prefs DataRow and exposes its columns as read-only typed properties. Each getter
 * reads the row when it is called, so a change made to the row later shows through the wrapper.
 */
namespace GalraNo.Hie.Gateway.BusinessObjects
{
    using System.Data;

    /// <summary>
    ///     business class to hold a representation of ent_prefs entry
    /// </summary>
    internal class ExternalSystemEntBo
    {
        #region Constructors and Destructors

        /// <summary>
        ///     constructor
        /// </summary>
        /// <param name="dr">
        ///     DataRow to handle
        /// </param>
        internal ExternalSystemEntBo(DataRow dr)
        {
            // Only the reference is stored; a null row is accepted here but makes every getter
            // throw on first use.
            this.row = dr;
        }

        #endregion

        #region Properties

        internal string DefaultContentGenerator
        {
            get
            {
                return this.row.Field<string>("default_content_generator");
            }
        }

        internal string EnterpriseID
        {
            get
            {
                // Field<string> maps DBNull to null, so an empty enterprise_id column comes back
                // as null rather than an empty string.
                return this.row.Field<string>("enterprise_id");
            }
        }

        internal int ExternalSystemID
        {
            get
            {
                // Field<int> throws InvalidCastException when external_system_id is DBNull, unlike
                // the string getters, which return null.
                return this.row.Field<int>("external_system_id");
            }
        }

        internal string ExportInd
        {
            get
            {
                // The indicator columns are returned as raw strings; no conversion to bool happens
                // here, so callers must interpret the stored values themselves.
                return this.row.Field<string>("export_ind");
            }
        }

        internal string ExportPreferredInd
        {
            get
            {
                return this.row.Field<string>("export_preferred_ind");
            }
        }

        internal string ImportInd
        {
            get
            {
                return this.row.Field<string>("import_ind");
            }
        }

        internal string MpiInd
        {
            get
            {
                return this.row.Field<string>("mpi_ind");
            }
        }

        internal string MpiPreferredInd
        {
            get
            {
                return this.row.Field<string>("mpi_preferred_ind");
            }
        }

        #endregion

        #region Fields

        /// <summary>
        ///     the underlying ent_prefs row
        /// </summary>
        private readonly DataRow row;

        #endregion
    }
}
