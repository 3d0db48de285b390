/*
 * Declares a one-operation WCF contract that returns the InvoicesData for an encounter id.
 */
using System;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;



    [ServiceContract(Namespace = "http://services.example")]
    public interface IInvoiceEngine
    {
        [OperationContract]
        InvoicesData GetInvoice(Guid encounterId);
    }
}
