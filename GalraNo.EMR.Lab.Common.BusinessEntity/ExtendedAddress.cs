using System;

namespace GalraNo.EMR.Lab.Common.BusinessEntity
{
    /// <summary>A postal address with the master-list ids of its country and county.</summary>
    public class ExtendedAddress
    {
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string ZipCode { get; set; }
        public string CountryName { get; set; }
        public Guid CountryID { get; set; }
        public string CountyName { get; set; }
        public Guid CountyID { get; set; }
    }
}
