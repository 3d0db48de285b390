/*
 * Declares a WCF contract that reads PracticeTaxesData, either the record for one practice id
 * string or every record.
 */
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPracticeTaxesDataAccess
    {
        [OperationContract]
        PracticeTaxesData Get(string practiceId);

        [OperationContract]
        IEnumerable<PracticeTaxesData> GetAll();
    }
}
