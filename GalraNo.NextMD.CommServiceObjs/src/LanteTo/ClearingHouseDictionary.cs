using System;
using GalraNo.NextMD.Data;

namespace GalraNo.LanteTo
{
    /// <summary>
    /// Collection of ClearingHouse records loaded from RXH_CLEARINGHOUSES.
    /// </summary>
    [Serializable()]
    public class ClearingHouseDictionary : GalraNo.GaldaRel.NGWebDictionary<ClearingHouse>
    {

        private const string SQL_GET_ALL = "SELECT * FROM RXH_CLEARINGHOUSES";

        /// <summary>
        /// Default Constructor
        /// </summary>
        public ClearingHouseDictionary() : base()
        {
        }

        /// <summary>
        /// Constructor using a supplied ClientDatabaseConnection
        /// </summary>
        /// <param name="cdb">Connection to Clinic that you are loading from</param>
        public ClearingHouseDictionary(ClientDatabaseConnection cdb)
        {
            // When the table is missing, the dictionary stays empty instead of the query failing.
            if ((cdb.DoesTableExist("RXH_CLEARINGHOUSES")))
            {
                this.LoadFromDatabase(cdb, SQL_GET_ALL);
            }
        }

    }

}
