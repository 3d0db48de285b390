using System;
using System.Data;
using GalraNo.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>A string parameter that passes a database null for a null or empty value.</summary>
    public class SmartParamNullableString : SmartParam
    {
        public SmartParamNullableString(string name, string value)
            : base(name, string.IsNullOrEmpty(value) ? (object)DBNull.Value : value)
        { }
    }

    /// <summary>
    /// A parameter holding the id of the user a row is saved for: as the portal's (NX) GUID id, in its
    /// upper-case dashed form, where nxId is set; else as the EMR user id, as given.
    /// </summary>
    public class SmartParamUserId : SmartParam
    {
        public SmartParamUserId(string name, string userId, DatabaseClient cdb, bool nxId)
            : base(name, nxId ? new SmartParamGaldaRelGuid(name, userId, cdb).Value : userId)
        { }
    }
}

namespace GalraNo.NextMD.Data
{
    public static class ClientDatabaseConnectionExtensions
    {
        /// <summary>Whether the column of the table has the named database type (as the database's catalogue names it).</summary>
        public static bool IsDBFieldTypeOf(this ClientDatabaseConnection cdb, string table, string column, string type)
        {
            using (IDataReader reader = cdb.Query("SELECT data_type FROM information_schema.columns WHERE table_name = @table AND column_name = @column",
                CommandBehavior.Default, new SmartParam("@table", table), new SmartParam("@column", column)))
            {
                return reader.Read() && string.Equals(Convert.ToString(reader.GetValue(0)).Trim(), type, StringComparison.OrdinalIgnoreCase);
            }
        }
    }
}
