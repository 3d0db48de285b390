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
