using System.Collections.Generic;

namespace GalraNo.EMR.Data.Medication.ERx
{
    /// <summary>The answer of a drug-information lookup: status, coupons and the BRIEF page.</summary>
    public class PDRHubResponse
    {
        public string StatusCode { get; set; }
        public string StatusMessage { get; set; }
        public List<PDRCoupon> Coupons { get; set; }
        public string BRIEFHtml { get; set; }
    }
}
