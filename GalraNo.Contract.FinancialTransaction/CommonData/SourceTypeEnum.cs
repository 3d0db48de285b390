namespace GalraNo.Contract.FinancialTransaction.CommonData
{
    /// <summary>What a price is looked up for.</summary>
    public enum SourceTypeEnum
    {
        None,
        Encounter,
        Invoice
    }
}
