using System.Xml.Serialization;

namespace GalraNo.EMR.ExternalReferences
{
    /// <summary>
    /// Used to confirm that a printed e-coupon, if printed, was applied at the pharmacy.
    /// </summary>
    [XmlRoot]
    public class ECouponConfirmation
    {
        /// <summary>
        /// Both values are copied from the PrintableDocument of the printed coupon, so they must
        /// match what the bridge returned in the response.
        /// </summary>
        [XmlElement]
        public string TransactionId { get; set; }
        [XmlElement]
        public string ProgramId { get; set; }
    }
}
