using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Events of a patient account (guarantor): budgets, letters, statements, invoices, unposted transactions.</summary>
    public class AccountEvents : AuditEvents
    {
        internal AccountEvents(AuditContext context)
            : base(context, "Account")
        {
        }

        public void AccountAccessed(Guid accountId, string accountName)
        {
            Write("AccountAccessed", null, null, null, "Account Id", accountId, "Account Name", accountName);
        }

        public void BatchCollectionLettersPrinted(Guid accountId, string accountName, string bucketBalance)
        {
            Write("BatchCollectionLettersPrinted", null, null, null, "Account Id", accountId, "Account Name", accountName, "Bucket Balance", bucketBalance);
        }

        public void BudgetEstablished(Guid accountId, string accountName, string budgetType, string startDate, string endDate, string paymentCycle, string beginningBalance, string paymentAmount, int numberOfPayments)
        {
            Write("BudgetEstablished", null, null, null, "Account Id", accountId, "Account Name", accountName, "Budget Type", budgetType, "Start Date", startDate, "End Date", endDate, "Payment Cycle", paymentCycle, "Beginning Balance", beginningBalance, "Payment Amount", paymentAmount, "Number Of Payments", numberOfPayments);
        }

        public void BudgetLetterPrinted(Guid accountId, string accountName, string currentDueDate, string newDueDate)
        {
            Write("BudgetLetterPrinted", null, null, null, "Account Id", accountId, "Account Name", accountName, "Current Due Date", currentDueDate, "New Due Date", newDueDate);
        }

        public void BudgetPaymentPosted(Guid accountId, string accountName, string paymentAmount, int oldNumberOfPayments, int newNumberOfPayments, string currentBalance)
        {
            Write("BudgetPaymentPosted", null, null, null, "Account Id", accountId, "Account Name", accountName, "Payment Amount", paymentAmount, "Old Number Of Payments", oldNumberOfPayments, "New Number Of Payments", newNumberOfPayments, "Current Balance", currentBalance);
        }

        public void BudgetPlanDisabled(Guid accountId, string accountName, string reason)
        {
            Write("BudgetPlanDisabled", null, null, null, "Account Id", accountId, "Account Name", accountName, "Reason", reason);
        }

        public void BudgetReestablished(Guid accountId, string accountName)
        {
            Write("BudgetReestablished", null, null, null, "Account Id", accountId, "Account Name", accountName);
        }

        public void BudgetStatementsPrinted(Guid accountId, string accountName, string currentDueDate, string newDueDate)
        {
            Write("BudgetStatementsPrinted", null, null, null, "Account Id", accountId, "Account Name", accountName, "Current Due Date", currentDueDate, "New Due Date", newDueDate);
        }

        public void BudgetTerminated(Guid accountId, string accountName)
        {
            Write("BudgetTerminated", null, null, null, "Account Id", accountId, "Account Name", accountName);
        }

        public void DemandAccountLetterPrinted(Guid accountId, string accountName, string letterName)
        {
            Write("DemandAccountLetterPrinted", null, null, null, "Account Id", accountId, "Account Name", accountName, "Letter Name", letterName);
        }

        public void FormTemplatePrinted(Guid accountId, string templateName, int accountNumber)
        {
            Write("FormTemplatePrinted", null, null, null, "Account Id", accountId, "Template Name", templateName, "Account Number", accountNumber);
        }

        public void InvoiceChargeDeleted(Guid accountId, string accountName, string chargeSim, string chargePrice, string renderingProvider, int invoiceNumber)
        {
            Write("InvoiceChargeDeleted", null, null, null, "Account Id", accountId, "Account Name", accountName, "Charge Sim", chargeSim, "Charge Price", chargePrice, "Rendering Provider", renderingProvider, "Invoice Number", invoiceNumber);
        }

        public void InvoicePrinted(Guid accountId, string accountName, string invoiceNumber)
        {
            Write("InvoicePrinted", null, null, null, "Account Id", accountId, "Account Name", accountName, "Invoice Number", invoiceNumber);
        }

        public void LabelTemplatePrinted(Guid accountId, string templateName, int accountNumber)
        {
            Write("LabelTemplatePrinted", null, null, null, "Account Id", accountId, "Template Name", templateName, "Account Number", accountNumber);
        }

        public void MergeAccounts(Guid accountId, string accountName)
        {
            Write("MergeAccounts", null, null, null, "Account Id", accountId, "Account Name", accountName);
        }

        public void PaymentReceived(Guid accountId, string accountName, int accountNumber, string amount)
        {
            Write("PaymentReceived", null, null, null, "Account Id", accountId, "Account Name", accountName, "Account Number", accountNumber, "Amount", amount);
        }

        public void StatementCounterModified(Guid accountId, string accountName, string oldValue)
        {
            Write("StatementCounterModified", null, null, null, "Account Id", accountId, "Account Name", accountName, "Old Value", oldValue);
        }

        public void StatementsPrinted(Guid accountId, string accountName, int accountNumber, params DataTrail[] dataTrail)
        {
            Write("StatementsPrinted", null, null, dataTrail, "Account Id", accountId, "Account Name", accountName, "Account Number", accountNumber);
        }

        public void StatementsPrinted(Guid personId, string personName, Guid encounterId, int encounterNumber, params DataTrail[] dataTrail)
        {
            Write("StatementsPrinted", personId, personName, dataTrail, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void StatementsSentToPatient(Guid accountId, string accountName, int accountNumber, Guid personId)
        {
            Write("StatementsSentToPatient", personId, null, null, "Account Id", accountId, "Account Name", accountName, "Account Number", accountNumber);
        }

        public void UnpostedTransactionDeleted(Guid accountId, string accountName, Guid encounterId, params DataTrail[] dataTrail)
        {
            Write("UnpostedTransactionDeleted", null, null, dataTrail, "Account Id", accountId, "Account Name", accountName, "Encounter Id", encounterId);
        }

        public void UnpostedTransactionModified(Guid accountId, string accountName, Guid encounterId, params DataTrail[] dataTrail)
        {
            Write("UnpostedTransactionModified", null, null, dataTrail, "Account Id", accountId, "Account Name", accountName, "Encounter Id", encounterId);
        }
    }
}
