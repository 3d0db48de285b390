namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>The EPM financial-transaction manager's service; its callers hold the manager itself.</summary>
    public interface IEpmFinancialTransactionManager
    {
    }
}
