namespace GalraNo.Contract.FinancialTransaction.CommonData
{
    /// <summary>Which library a service item's price came from.</summary>
    public enum ServiceItemLibrarySource
    {
        NA,
        Primary,
        Alternate
    }
}
