/*
 * Declares a WCF contract that reads one InvoicesData by invoice id and sets the two tax-rate
 * indicator flags on an invoice.
 */
using System;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IInvoicesDataAccess
    {
        [OperationContract]
        InvoicesData Get(Guid invoiceId);

        [OperationContract]
        void UpdateTaxRateIndicators(Guid invoiceID, bool taxRateIndicator, bool invoiceTaxRateIndicator);
    }
}
