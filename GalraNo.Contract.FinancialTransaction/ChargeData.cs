using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class ChargeData
    {
        /// <summary>How tax charges are made: one a line item, rolled up a source, or (encounters) by the sales or rental setting.</summary>
        public enum TaxMode
        {
            NotSet,
            LineItem,
            Rollup,
            UseSales,
            UseRental
        }

        public ChargeData()
        {
        }

        /// <summary>A copy of another charge's values.</summary>
        public ChargeData(ChargeData other)
        {
            foreach (var property in typeof(ChargeData).GetProperties())
            {
                if (property.CanWrite)
                    property.SetValue(this, property.GetValue(other, null), null);
            }
        }

        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public Guid? EmrUniqId { get; set; }
        public string LineItemCtl { get; set; }
        public Guid ChargeId { get; set; }
        public Guid PersonId { get; set; }
        public Guid SourceId { get; set; }
        public string SourceType { get; set; }
        public Guid? LocationId { get; set; }
        public Guid? ServiceItemLibraryId { get; set; }
        public string ServiceItemId { get; set; }
        public decimal? Cob1Amt { get; set; }
        public decimal? Cob2Amt { get; set; }
        public decimal? Cob3Amt { get; set; }
        public decimal PatientAmt { get; set; }
        public decimal Amt { get; set; }
        public decimal? Quantity { get; set; }
        public decimal? UnitPrice { get; set; }
        public bool OverrideIndicator { get; set; }
        public DateTime? BeginDateOfService { get; set; }
        public DateTime? EndDateOfService { get; set; }
        public string Modifier1 { get; set; }
        public string Modifier2 { get; set; }
        public string Modifier3 { get; set; }
        public string Modifier4 { get; set; }
        public string Status { get; set; }
        public Guid? RenderingId { get; set; }
        public Guid? MidlevelId { get; set; }
        public string Cpt4CodeId { get; set; }
        public string PlaceOfService { get; set; }
        public string Icd9cmCodeId { get; set; }
        public string Icd9cmCodeId2 { get; set; }
        public string Icd9cmCodeId3 { get; set; }
        public string Icd9cmCodeId4 { get; set; }
        public string Icd9cmCodeDesc { get; set; }
        public string Icd9cmCodeDesc2 { get; set; }
        public string Icd9cmCodeDesc3 { get; set; }
        public string Icd9cmCodeDesc4 { get; set; }
        public string InvoiceDesc1 { get; set; }
        public string InvoiceDesc2 { get; set; }
        public DateTime? ZeroBalanceDate { get; set; }
        public bool ProcClaimCob1Indicator { get; set; }
        public bool ProcClaimCob2Indicator { get; set; }
        public bool ProcClaimCob3Indicator { get; set; }
        public DateTime? PatientBalanceIncreaseDate { get; set; }
        public DateTime? ClosingDate { get; set; }
        public short? SeqNumber { get; set; }
        public string RevenueCode { get; set; }
        public string Narrative { get; set; }
        public Guid? LinkId { get; set; }
        public string ExceptionOrigin { get; set; }
        public string ExternalId { get; set; }
        public string BatchInfo { get; set; }
        public DateTime? OverrideClosingDate { get; set; }
        public string RevenueDescription { get; set; }
        public string ValueCode { get; set; }
        public string OccurCode { get; set; }
        public bool NyhcraSurchargeActionIndicator { get; set; }
        public bool SlidingFeeActionIndicator { get; set; }
        public string ResubmissionReferenceNumber { get; set; }
        public int? ResubmissionCob { get; set; }
        public string Tooth { get; set; }
        public string SurfaceDescription { get; set; }
        public string Surface { get; set; }
        public string Quadrant { get; set; }
        public string Form { get; set; }
        public string StartTime { get; set; }
        public string StopTime { get; set; }
        public string TotalTime { get; set; }
        public int? BaseUnit { get; set; }
        public string AltCode { get; set; }
        public string ReferringName { get; set; }
        public Guid? ReferringId { get; set; }
        public bool TransferNonparPatpmtIndicator { get; set; }
        public bool TransferNonparBalanceIndicator { get; set; }
        public bool AnesthesiaBillingIndicator { get; set; }
        public Guid? SimDeptId { get; set; }
        public string Note { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public bool OutsourceIndicator { get; set; }
        public Guid? OutsourceAgencyId { get; set; }
        public DateTime? OutsourceDate { get; set; }
        public bool EncounterRateIndicator { get; set; }
        public string CustomDunningMessage { get; set; }
        public DateTime StatementAgingDate { get; set; }
        public short? CreateTimestampTz { get; set; }
        public short? ModifyTimestampTz { get; set; }
        public Guid? BatchPostDunningMessageId { get; set; }
        public Guid? OptikOrderId { get; set; }
        public DateTime? CreditDate { get; set; }
        public int? AnesthesiaUnits { get; set; }
        public decimal? UserDefinedAmt1 { get; set; }
        public decimal? UserDefinedAmt2 { get; set; }
        public bool RxOnFile { get; set; }
        public Guid? ParentTaxLinkId { get; set; }
        public decimal SumOfTransactionDetail { get; set; }
        public decimal LineItemBalance { get; set; }
        public decimal? UserDefinedUnitPrice1 { get; set; }
        public decimal? UserDefinedUnitPrice2 { get; set; }
        public bool UserDefinedOverride1 { get; set; }
        public bool UserDefinedOverride2 { get; set; }
        public Guid? PrimaryPayer { get; set; }
        public Guid? GuarantorId { get; set; }
        public string SimDescription { get; set; }

        /// <summary>A tax charge is one made for the tax on another charge, which it links to.</summary>
        public bool IsTaxCharge
        {
            get { return ParentTaxLinkId.HasValue && ParentTaxLinkId.Value != Guid.Empty; }
        }
    }
}
