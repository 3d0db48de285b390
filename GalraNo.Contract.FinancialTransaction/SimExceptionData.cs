using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class SimExceptionData
    {
        public Guid ExceptionId { get; set; }
        public Guid ServiceItemLibId { get; set; }
        public Guid ExceptionDetailId { get; set; }
        public string NonFacilityPrice { get; set; }
        public string FacilityPrice { get; set; }
        public string PlaceOfService { get; set; }
        public string ModifierId1 { get; set; }
        public string ModifierId2 { get; set; }
        public string RevenueCode { get; set; }
    }
}
