/*
 * Declares a WCF contract for LocationMasterData. Even the lookup by location id returns a
 * collection, so callers must handle zero or several rows.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ILocationMasterDataAccess
    {
        [OperationContract]
        IEnumerable<LocationMasterData> Get(Guid location);

        [OperationContract]
        IEnumerable<LocationMasterData> GetAll();
    }
}
