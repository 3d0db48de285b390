using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class SysInfoData
    {
        public bool DebugLogging { get; set; }
        public bool TraceLogging { get; set; }
    }
}
