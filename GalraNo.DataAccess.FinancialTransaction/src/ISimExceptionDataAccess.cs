/*
 * Declares a WCF contract over SimExceptionData: an existence check by library id, service item id
 * and service date, a filtered read that also takes an exception id, and a read of every row.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ISimExceptionDataAccess
    {
        [OperationContract]
        bool Exists(Guid simLibraryId, string serviceItemId, DateTime serviceDate);

        [OperationContract]
        IEnumerable<SimExceptionData> Get(Guid exceptionId, Guid simLibraryId, string serviceItemId, DateTime serviceDate);

        [OperationContract]
        IEnumerable<SimExceptionData> GetAll();
    }
}
