using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class EncounterPayerData
    {
        public Guid PersonId { get; set; }
        public Guid EncounterId { get; set; }
        public int CoordinationOfBenefits { get; set; }
        public Guid PayerId { get; set; }
        public string AssignBenefitsCode { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
    }
}
