using System;
using GalraNo.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// A parameter holding a GUID id: a value that reads as a GUID is passed in its upper-case,
    /// dashed form, whatever braces or case it came with; any other value as given.
    /// </summary>
    public class SmartParamGaldaRelGuid : SmartParam
    {
        public SmartParamGaldaRelGuid(string name, string value, DatabaseClient cdb)
            : base(name, Normalize(value))
        { }

        private static object Normalize(string value)
        {
            Guid g;
            if (!string.IsNullOrEmpty(value) && Guid.TryParse(value.Trim(), out g))
                return g.ToString("D").ToUpper();
            return value;
        }
    }

    /// <summary>A parameter holding the current UTC time.</summary>
    public class SmartParamDateTimeUTCNow : SmartParam
    {
        public SmartParamDateTimeUTCNow(string name)
            : base(name, DateTime.UtcNow)
        { }
    }
}

namespace GalraNo.NextMD.Data
{
    /// <summary>A parameter holding a new row id (an upper-case GUID).</summary>
    public class SmartParamNewId : SmartParam
    {
        public SmartParamNewId(string name)
            : base(name, Guid.NewGuid().ToString().ToUpper())
        { }
    }

    /// <summary>A parameter holding the current local time.</summary>
    public class SmartParamDateTimeLocalNow : SmartParam
    {
        public SmartParamDateTimeLocalNow(string name)
            : base(name, DateTime.Now)
        { }
    }

    /// <summary>The GUID id parameter under the NextMD name.</summary>
    public class SmartParamNextMDGuid : GalraNo.GaldaRel.Data.SmartParamGaldaRelGuid
    {
        public SmartParamNextMDGuid(string name, string value, DatabaseClient cdb)
            : base(name, value, cdb)
        { }
    }
}

namespace GalraNo.NextMD.Data
{
    /// <summary>An output parameter's value read as text or number (empty or 0 for a database null).</summary>
    public static class SmartParamValueExtensions
    {
        public static string GetString(this object value)
        {
            return value == null || value is DBNull ? string.Empty : Convert.ToString(value);
        }

        public static int GetInt32(this object value)
        {
            return value == null || value is DBNull ? 0 : Convert.ToInt32(value);
        }
    }
}
