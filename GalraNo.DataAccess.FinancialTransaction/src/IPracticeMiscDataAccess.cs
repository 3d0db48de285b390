/*
 * Declares a WCF contract that reads PracticeMiscData, either the record for one practice id
 * string or every record.
 */
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPracticeMiscDataAccess
    {
        [OperationContract]
        PracticeMiscData Get(string practiceId);

        [OperationContract]
        IEnumerable<PracticeMiscData> GetAll();
        
    }
}
