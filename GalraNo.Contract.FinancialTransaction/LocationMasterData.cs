using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class LocationMasterData
    {
        public string PlaceOfService { get; set; }
        public Guid ServiceItemLibraryId { get; set; }
        public Guid SimExceptionID { get; set; }
        public Guid TaxRateLibraryId { get; set; }
        public Guid LocationId { get; set; }
        public string LocationName { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string City { get; set; }
        public Guid CountyId { get; set; }
        public string County { get; set; }
    }
}
