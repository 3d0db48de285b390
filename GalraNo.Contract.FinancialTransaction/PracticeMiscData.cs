using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class PracticeMiscData
    {
        public string PracticeId { get; set; }
        public bool EncInProgressInd { get; set; }
        public bool ConvertInProgressInd { get; set; }
    }
}
