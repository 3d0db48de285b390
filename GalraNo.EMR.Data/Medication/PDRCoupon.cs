namespace GalraNo.EMR.Data.Medication
{
    /// <summary>The identifier kinds by which the drug-information (PDR BRIEF) hub looks a drug up.</summary>
    public enum PDRBRIEFFDBTermType
    {
        NDC,
        MEDID,
        GCNSEQNO,
        HICLSEQNO
    }

    /// <summary>A coupon offered with a drug-information lookup.</summary>
    public class PDRCoupon
    {
        public string TransactionId { get; set; }
        public string Url { get; set; }
        public string PharmacyNotes { get; set; }
    }
}
