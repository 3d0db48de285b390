namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>The service-item (SIM) library mode of an enterprise.</summary>
    public class SIMMode
    {
        public enum Mode
        {
            Legacy,
            Advanced,
            Encounter
        }
    }
}
