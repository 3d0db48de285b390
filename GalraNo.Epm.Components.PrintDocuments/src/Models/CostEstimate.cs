/*
 * Carries one cost estimate for printing: location and patient details, payer names, an optional
 * clinician signature, and totals for billed, allowed, payer and patient amounts.
 * CostEstimateDetail holds the same kinds of amounts for a single service line, with its code,
 * modifier, units and description; CostEstimate itself holds no collection of these rows. All
 * amounts are strings, so they arrive already formatted.
 */
using GalraNo.Epm.Components.PrintDocuments.Models;
using System.Windows.Media.Imaging;

namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class CostEstimate
    {
        public string PersonID { get; set; }
        public string EncounterID { get; set; }
        public string LocationID { get; set; }
        public string LocationName { get; set; }
        public string LocationAddress { get; set; }
        public string LocationCityStateZipCountry { get; set; }
        public string LocationPhoneAndFax { get; set; }
        public string LocationEmail { get; set; }
        public string Date { get; set; }
        public string PatientAcctNbr { get; set; }
        public string EncounterNbr { get; set; }
        public string PrimaryPayerName { get; set; }
        public string SecondaryPayerName { get; set; }
        public string TertiaryPayerName { get; set; }
        public string PatientName { get; set; }
        public string PatientAddress { get; set; } 
        public string PatientCityStateZipCountry { get; set; }
        public string ClinicianName { get; set; }
        /// <summary>
        /// The signature is held both as a System.Drawing bitmap and as a WPF BitmapImage, and
        /// HasSignature is a separate flag; the class does not keep these three consistent.
        /// </summary>
        public System.Drawing.Bitmap SignatureBitmap { get; set; }
        public System.Windows.Media.Imaging.BitmapImage SignatureBitmapImage { get; set; }
        public bool HasSignature { get; set; }
        public string TotalEstPriAllowDisc { get; set; }
        public string TotalEstPatRespDisc { get; set; }
        public string TotalBilledAmt { get; set; }
        public string TotalEstPriAllowableAmt { get; set; }
        public string TotalPriEstPaymentAmt { get; set; }
        public string TotalSecEstPaymentAmt { get; set; }
        public string TotalTerEstPaymentAmt { get; set; }
        public string TotalEstPatRespAmt { get; set; }
        public string Tax { get; set; }
        /// <summary>
        /// GrandTotalEstimatedPatResp is a separate string from TotalEstPatRespAmt and Tax, and no
        /// sum is computed here.
        /// </summary>
        public string GrandTotalEstimatedPatResp { get; set; }
    }

    public class CostEstimateDetail
    {
        public string ServiceCode { get; set; }
        public string ServiceMod { get; set; }
        public string ServiceUnit { get; set; }
        public string ServiceDescription { get; set; }
        public string BilledAmt { get; set; }
        public string EstPriAllowableAmt { get; set; }
        public string PriEstPaymentAmt { get; set; }
        public string SecEstPaymentAmt { get; set; }
        public string TerEstPaymentAmt { get; set; }
        public string EstPatRespAmt { get; set; }
    }
}
