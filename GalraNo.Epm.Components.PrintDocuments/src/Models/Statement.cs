/*
 * Carries one patient statement: the print-for address, person address, identifiers, logo
 * reference, aging balances, amount to pay and the line items in StatementDetails. Every value
 * except the bools and the list is a string, so it arrives preformatted. StatementDetails
 * describes one line and has the same fields as BudgetStatementDetails except LineComment.
 */
using System.Collections.Generic;

namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class Statement
    {
        public string PrintForSource { get; set; }
        public string PrintForAddressLine_1 { get; set; }
        public string PrintForAddressLine_2 { get; set; }
        public string PrintForCityStateZip { get; set; }
        public string PrintForPhone { get; set; }

        public string PerFullName { get; set; }

        public string PerAddress1 { get; set; }
        public string PerAddress2 { get; set; }
        public string PerCityStateZip { get; set; }
        public string PerZip { get; set; }
        public string PatBal { get; set; }
        public string PracticeID { get; set; }
        public string GuarID { get; set; }
        public string GuarType { get; set; }
        public string DefStmtInfo { get; set; }
        public string StatementMessage { get; set; }
        public string AccountID { get; set; }
        public string InsuranceBalance { get; set; }
        public string PracticeZip { get; set; }
        public string RenderingProviderID { get; set; }
        public string PersonID { get; set; }
        public string PerCountryID { get; set; }
        /// <summary>
        /// The logo can be referenced by ID or by path; both are kept, and this class has no rule
        /// for choosing between them.
        /// </summary>
        public string LogoImageId { get; set; }
        public string LogoImagePath { get; set; }
        public string StmtPrintCreditCards { get; set; }

        public string SuppressDunningMsgInd { get; set; }
        public string PracticePhone { get; set; }
        public string AccountNumber { get; set; }

        public string LocationID { get; set; }

        public List<StatementDetails> StatementDetails { get; set; }

        /// <summary>
        /// The aging buckets from current through 120 days and TotalBalance are plain strings, and
        /// nothing here checks that they sum.
        /// </summary>
        public string CurrentBalance { get; set; }
        public string Days30Balance { get; set; }
        public string Days60Balance { get; set; }
        public string Days90Balance { get; set; }
        public string Days120Balance { get; set; }
        public string TotalBalance { get; set; }
        public string PayAmount { get; set; }

        /// <summary>
        /// Apart from the list, this is the only non-string member on the statement header.
        /// </summary>
        public bool IsPatientPortal { get; set; }
    }

    public class StatementDetails
    {
        public string Date { get; set; }
        public string Description { get; set; }
        public string Amount { get; set; }
        public string InsuranceBalance { get; set; }
        public string PatientBalance { get; set; }
        public string Balance { get; set; }
        /// <summary>
        /// The row flags are independent bools, so a row can set several of them at once.
        /// </summary>
        public bool IsEncounterStart { get; set; }
        public bool IsTotalLine { get; set; }
        public bool IsDunningMessage { get; set; }

        public string PatientFirstName { get; set; }

        public string ProviderLastname { get; set; }
        public string CPT4 { get; set; }
        public string SelfPay { get; set; }
        public string InsurancePay { get; set; }
        public string AdjRef { get; set; }
    }
}
