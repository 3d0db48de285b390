/*
 * WCF contract over transaction detail rows: it reads the rows for a charge or the discount rows
 * for a source, and sets a charge's contractual auto-adjustment amount.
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
    public interface ITransDetailDataAccess
    {
        [OperationContract]
        void UpdateContractualAutoAdjustmentAmount(Guid chargeId, decimal? autoAdjustmentAmount);

        [OperationContract]
        IEnumerable<TransDetailData> GetByCharge(Guid chargeId);

        [OperationContract()]
        IEnumerable<TransDetailData> GetDiscountsBySource(Guid sourceId);
    }
}
