/*
 * Declares a WCF contract that reads PayerMasterData, one record by payer id or all rows. It also
 * returns the include-tax-charges flag for a given payer id as a boolean.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPayerMasterDataAccess
    {
        [OperationContract]
        PayerMasterData Get(Guid payerId);

        [OperationContract]
        IEnumerable<PayerMasterData> GetAll();

        [OperationContract]
        bool GetIncludeTaxChargesIndByPayerId(Guid PayerId);
    }
}
