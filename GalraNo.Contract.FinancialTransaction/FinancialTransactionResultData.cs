using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class FinancialTransactionResultData
    {
        public Guid SessionId { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int SequenceNumber { get; set; }
        public int? CreatedBy { get; set; }
        public int? ModifiedBy { get; set; }
        public string SourceType { get; set; }
        public Guid FtresultId { get; set; }
        public string Code { get; set; }
        public string MessageResult { get; set; }
        public string PracticeId { get; set; }
        public Guid SourceId { get; set; }
        public Guid? ChargeId { get; set; }
        public Guid? TransDetailId { get; set; }
        public string SimLibId { get; set; }
        public string Category { get; set; }
    }
}
