/*
 * Caches the sys_info table once, loaded by the static constructor on the first use of this class,
 * and answers lookups by column name from its first row. If loading fails, the static constructor
 * throws, and every later use of the class fails with TypeInitializationException for the rest of
 * the process. The accessors catch their own errors, log them, and return false or
 * DateTime.MinValue, so callers cannot tell a missing column from a null value or a failed read.
 */
using System;
using System.Data;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionMgmt;
using GalraNo.Core;
using GalraNo.Core.ConfigMgr;
using GalraNo.Data;

namespace GalraNo.EMR.Cache
{

    /// <summary>
    /// Allow caching of sys info columns.
    /// </summary>
    public static class SysInfo
    {
        /// <summary>
        /// Set only by the static constructor; every accessor reads row 0 of this table.
        /// </summary>
        private static SmartDataTable _dataTable;

        /// <summary>
        /// Runs at most once per process, before the first member access; SELECT * means newly
        /// added columns become readable without code changes.
        /// </summary>
        static SysInfo()
        { 
            string sql = "SELECT * FROM sys_info";
            try
            {
                // The client is disposed as soon as the table is built, so later lookups read only
                // the cached rows and never go back to the database.
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    _dataTable = new SmartDataTable(sql, client);
                }
            }
            catch (Exception ex)
            {
                // Wraps the cause and rethrows; thrown from a static constructor, this surfaces to
                // callers inside a TypeInitializationException.
                throw new Exception("Failed to get sys_info data.", ex);
            }            
        }

        /// <summary>
        /// Retrieve an individual indicater.  The value must be a boolean or integer.
        /// </summary>
        /// <returns>True if column exists and value is boolean/integer 1/Y else false</returns>
        public static bool GetSysInfoInd(string sColumnName)
        {
            try
            {
                string sValue = string.Empty;
                // A missing column or a null value makes GetSysInfoString return false, which maps
                // to false here.
                if (!GetSysInfoString(sColumnName, out sValue))
                    return false;

                // Only "1" and "Y" count as true: "1", "Y" and "y" give true, while "0", "N",
                // "true" or an empty string give false.
                if (sValue == "1")
                    return true;

                if (sValue.Equals("Y", System.StringComparison.CurrentCultureIgnoreCase))
                    return true;

                return false;
            }
            catch (Exception ex)
            {
                Logger.Error(ex.Message + "\n" + "Column " + sColumnName + " not found" + "\n");
                return false;
            }
        }

        /// <summary>
        /// Get the string value stored in a column
        /// </summary>
        public static bool GetSysInfoString(string sColumnName, out string sColumnValue)
        {
            sColumnValue = string.Empty;
            try
            {
                // Checks column existence first, so an unknown name returns false without an
                // exception; if the table has no rows, the index [0] throws, and the catch logs
                // "not found" even though the column exists.
                if (_dataTable.DataTable.Columns.Contains(sColumnName) && !_dataTable[0][sColumnName].IsNull)
                {
                    // Only the first row is ever read; any other rows in sys_info are ignored.
                    sColumnValue = _dataTable[0][sColumnName].GetString();
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                Logger.Error(ex.Message + "\n" + "Column " + sColumnName + " not found");
                return false;
            }
        }

        /// <summary>
        /// Get the DateTime value stored in a column
        /// </summary>
        /// <returns>DateTime.MinValue if unsucessfull, otherwise actual value</returns>
        public static DateTime GetSysInfoDateTime(string sColumnName)
        {
            // DateTime.MinValue is returned for a missing column, a null value or any exception,
            // so callers must compare against it to detect failure.
            DateTime dtValue = DateTime.MinValue;
            try
            {
                if (_dataTable.DataTable.Columns.Contains(sColumnName) && !_dataTable[0][sColumnName].IsNull)
                {
                    dtValue = _dataTable[0][sColumnName].GetDateTimeSafe();
                }
            }
            catch (Exception ex)
            {
                Logger.Error(ex.Message + "\n" + "Column " + sColumnName + " not found");
            }

            return dtValue;
        }
    }
}
