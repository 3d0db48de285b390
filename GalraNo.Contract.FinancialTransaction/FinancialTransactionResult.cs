using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>
    /// One outcome message of a financial-transaction run (code, status S/W/F/I and message) on a
    /// source, before it is stored as a result row.
    /// </summary>
    public class FinancialTransactionResult
    {
        /// <summary>The code of the warning that a line-item authorization or referral of the original payer is missing on the encounter.</summary>
        private const string ContractMissingCode = "L";

        public FinancialTransactionResult()
        {
        }

        /// <summary>One result for several of a source: failed if any failed, their messages one a line.</summary>
        public FinancialTransactionResult(IEnumerable<FinancialTransactionResult> results)
        {
            var list = results.ToList();
            var first = list.First();
            Code = first.Code;
            Status = first.Status;
            PracticeId = first.PracticeId;
            SourceId = first.SourceId;
            SourceNumber = first.SourceNumber;
            SourceType = first.SourceType;
            Category = first.Category;
            CreatedBy = first.CreatedBy;
            Failure = list.Any(r => r.Failure);
            StatusMessage = string.Join(Environment.NewLine, list.Select(r => r.StatusMessage));
        }

        public string Code { get; set; }
        public bool Failure { get; set; }
        /// <summary>The encounter's discounts are to be applied again after this change (113 BusinessModel reads it).</summary>
        public bool ReapplyDiscount { get; set; }
        public string Status { get; set; }
        public string StatusMessage { get; set; }
        public int SourceNumber { get; set; }
        public string PracticeId { get; set; }
        public Guid SourceId { get; set; }
        public string SourceType { get; set; }
        public Guid ChargeId { get; set; }
        public Guid TransactionDetailId { get; set; }
        public string SimLibId { get; set; }
        public string Category { get; set; }
        public int CreatedBy { get; set; }

        /// <summary>The encounter the result is on (an encounter source, type "V").</summary>
        public Guid EncounterId
        {
            get { return SourceType == "V" ? SourceId : Guid.Empty; }
        }

        public bool IsContractMissing()
        {
            return Code == ContractMissingCode;
        }
    }
}
