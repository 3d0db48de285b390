using System;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>What the add-encounter procedure gives back.</summary>
    public class AddPatientEncounterResultData
    {
        public Guid EncId { get; set; }
        public int ResultCode { get; set; }
        public string ResultMessage { get; set; }
    }
}
