/*
 * Declares a WCF contract for reading CodeTableData: one operation returns every row, and another
 * filters the place-of-service entries by a code string.
 */
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ICodeTableDataAccess
    {
        [OperationContract]
        IEnumerable<CodeTableData> GetAll();

        [OperationContract]
        IEnumerable<CodeTableData> GetPlaceOfService(string code);
    }
}
