/*
 * WCF contract that reads tax rate master records: the top record for a library on a service date,
 * all from a start date, or every record, plus the payer IDs and sim codes tied to one tax rate.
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
    public interface ITaxRateMasterDataAccess
    {
        [OperationContract]
        TaxRateMasterData GetTop(Guid libraryId, DateTime serviceDate);

        [OperationContract]
        IEnumerable<TaxRateMasterData> Get(Guid libraryId, DateTime startDate);

        [OperationContract]
        IEnumerable<TaxRateMasterData> GetAll();

        [OperationContract]
        IEnumerable<Guid> ValidPayers(Guid taxRateID);

        [OperationContract]
        IEnumerable<string> ValidSims(Guid taxRateID);
    }
}
