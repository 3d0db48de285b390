/*
 * Declares a WCF contract for transaction details: one operation tests whether a charge has any
 * details, and the other lists an encounter's discount details. TransDetailEngine implements both
 * through a data access object that it creates on first use.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface ITransDetailEngine
    {
        
        [OperationContract()]
        bool ChargeTransactionDetailPresent(System.Guid chargeId);

        [OperationContract()]
        IEnumerable<TransDetailData> GetDiscountTransactionDetailsBySource(Guid encounterId);

    }
}
