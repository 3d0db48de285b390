using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class TaxLocationXRefData
    {
        public Guid TaxLocationID { get; set; }
        public string Zip { get; set; }
        public string City { get; set; }
        public Guid County { get; set; }
        public string State { get; set; }
        public decimal Tax1 { get; set; }
        public decimal Tax2 { get; set; }
        public decimal Tax3 { get; set; }
        public decimal Tax4 { get; set; }
    }
}
