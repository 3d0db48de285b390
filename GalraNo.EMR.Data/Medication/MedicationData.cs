using System;
using System.Collections.Generic;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A prescribed medication: what an e-coupon request sends and the coupons it gets back.</summary>
    public class MedicationData
    {
        public Guid Id { get; set; }
        public string LocationId { get; set; }
        public string NdcId { get; set; }
        public string Quantity { get; set; }
        public int Refills { get; set; }
        public bool IsRenewed { get; set; }
        /// <summary>Notes of the patient savings program whose coupon is attached.</summary>
        public string ECouponNote { get; set; }
        /// <summary>Coupons and savings cards to print with the prescription.</summary>
        public List<PrintableDocument> PrintableDocuments { get; set; }
        /// <summary>Set once a patient savings program request was sent for this medication.</summary>
        public bool WasPatientSavingsProgramRequested { get; set; }
    }

    /// <summary>A document printed with a prescription (an e-coupon or savings card image).</summary>
    public class PrintableDocument
    {
        public byte[] DocumentImage { get; set; }
        public string DocumentSouce { get; set; }
        public string DocumentType { get; set; }
        public string DocumentName { get; set; }
        public string DocumentFormat { get; set; }
        public string TransactionId { get; set; }
        public string ProgramId { get; set; }
    }
}
