/*
 * Declares a WCF contract for reading EmployerMasterData: all records, one record by employer id,
 * or the primary employer found from a person id.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IEmployerMasterDataAccess
    {
        [OperationContract]
        EmployerMasterData GetByEmployerId(Guid employerId);

        [OperationContract]
        IEnumerable<EmployerMasterData> GetAll();

        [OperationContract]
        EmployerMasterData GetEmployeePrimaryEmployer(Guid personId);
    }
}
