/*
 * Wraps one prac_prefs DataRow as read-only typed properties, with the same columns as the
 * ent_prefs wrapper except that practice_id takes the place of enterprise_id. Values are read from
 * the row on each access.
 */
namespace GalraNo.Hie.Gateway.BusinessObjects
{
    using System.Data;

    /// <summary>
    ///     business class to hold a representation of prac_prefs entry
    /// </summary>
    internal class ExternalSystemPractBo
    {
        #region Constructors and Destructors

        /// <param name="dr">
        ///     DataRow to handle
        /// </param>
        internal ExternalSystemPractBo(DataRow dr)
        {
            // The row reference is kept as given; nothing checks it for null or for the expected
            // columns until a getter runs.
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

        internal int ExternalSystemID
        {
            get
            {
                // A DBNull external_system_id makes Field<int> throw InvalidCastException, while a
                // missing column name throws ArgumentException from the DataRow.
                return this.row.Field<int>("external_system_id");
            }
        }

        internal string ExportInd
        {
            get
            {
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

        internal string PracticeID
        {
            get
            {
                // Returns null when practice_id is DBNull, since Field<string> maps DBNull to
                // null.
                return this.row.Field<string>("practice_id");
            }
        }

        #endregion

        #region Fields

        /// <summary>
        ///     the underlying prac_prefs row
        /// </summary>
        private readonly DataRow row;

        #endregion
    }
}
