using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class CodeTableData
    {
        public bool Attribute1 { get; set; }
        public string Code { get; set; }
        public string CodeType { get; set; }
        public string Description { get; set; }
    }
}
