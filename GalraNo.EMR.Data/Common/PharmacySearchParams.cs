namespace GalraNo.EMR.Data.Common
{
    /// <summary>What a pharmacy directory search (SureScripts download) looks for; empty criteria match any.</summary>
    public class DownloadPharmacySearchParams
    {
        public string PharmacyName { get; set; }
        public string NCPDP { get; set; }
        public string PhoneNumber { get; set; }
        public string FaxNumber { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        /// <summary>Miles around Zip.</summary>
        public int Radius { get; set; }
    }
}

namespace GalraNo.EMR.Data.Common
{
    /// <summary>What a search of the practice's pharmacies (pharmacy_mstr) looks for; empty criteria match any.</summary>
    public class DestinationPharmacySearchParams
    {
        public string PharmacyName { get; set; }
        public string NCPDP { get; set; }
        public string PhoneNumber { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
    }
}
