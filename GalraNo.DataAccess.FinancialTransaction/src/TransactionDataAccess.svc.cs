/*
 * WCF contract over an encounter's transactions: it sets the closing date, lists the transactions,
 * and answers whether a discount is applied or whether transaction tasks awaiting approval exist.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel.Activation;

using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using System.ServiceModel;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface ITransactionDataAccess
    {
        [OperationContract]
        void UpdateClosingDate(Guid encounterId, DateTime closingDate);

        [OperationContract]
        IEnumerable<TransactionData> GetByEncounter(Guid encounterId);

        [OperationContract]
        bool IsDiscountAppliedToEncounter(Guid encounterId);

        /// <summary>
        /// Unlike the other operations, this check also takes a practice ID string.
        /// </summary>
        [OperationContract()]
        bool DoTransactionTasksAwaitingApprovalExist(Guid encounterId, string practiceId);
    }
}
