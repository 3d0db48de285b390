/*
 * Carries the data for one budget statement: practice remit address, guarantor address,
 * identifiers, queue settings, aging balances and the line items in BudgetDetails. Every amount
 * and ID is a string, so numbers arrive already formatted and no arithmetic happens here.
 * BudgetStatementDetails describes one printed line, with three flags marking the kind of row;
 * LineComment is the one field it has that StatementDetails lacks.
 */
using System.Collections.Generic;

namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class BudgetStatement
    {
        public string PracticeName { get; set; }
        public string RemitAddress1 { get; set; }
        public string RemitAddress2 { get; set; }
        public string RemitCityStateZip { get; set; }
        public string Phone { get; set; }

        public string FirstMiddleLastName { get; set; }

        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string PersonCityStateZip { get; set; }
        public string BudgetPayAmount { get; set; }
        public string PersonZip { get; set; }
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
        public string CountryID { get; set; }
        public string ImageID { get; set; }
        public string StmtPrintCreditCards { get; set; }
        public string QueueFirst { get; set; }
        public string QueueNormal { get; set; }
        public string QueueFinal { get; set; }
        public string QueueDelinquent { get; set; }
        public string QueuePrelist { get; set; }
        public string QueueMissed { get; set; }
        public string QueueUnder { get; set; }

        public string SuppressDunningMsgInd { get; set; }
        public string AccountNumber { get; set; }

        public string Location_ID { get; set; }

        public List<BudgetStatementDetails> BudgetDetails { get; set; }

        /// <summary>
        /// The aging buckets run current, 30, 60, 90 and 120 days, followed by the total. Each is a
        /// preformatted string, and this class does not check that the buckets add up to
        /// TotalBalance.
        /// </summary>
        public string CurrentBalance { get; set; }
        public string Days30Balance { get; set; }
        public string Days60Balance { get; set; }
        public string Days90Balance { get; set; }
        public string Days120Balance { get; set; }
        public string TotalBalance { get; set; }
    }

    public class BudgetStatementDetails
    {
        public string Date { get; set; }
        public string Description { get; set; }
        public string Amount { get; set; }
        public string InsuranceBalance { get; set; }
        public string PatientBalance { get; set; }
        public string Balance { get; set; }
        /// <summary>
        /// IsEncounterStart, IsTotalLine and IsDunningMessage are independent bools, so nothing
        /// here stops a row from setting more than one of them.
        /// </summary>
        public bool IsEncounterStart { get; set; }
        public bool IsTotalLine { get; set; }
        public bool IsDunningMessage { get; set; }

        public string LineComment { get; set; }

        public string PatientFirstName { get; set; }
        public string ProviderLastname { get; set; }
        public string CPT4 { get; set; }
        public string SelfPay { get; set; }
        public string InsurancePay { get; set; }
        public string AdjRef { get; set; }
    }
}
