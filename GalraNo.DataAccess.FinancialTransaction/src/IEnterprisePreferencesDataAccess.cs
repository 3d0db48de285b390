/*
 * Declares a WCF contract that reads EnterprisePreferencesData, either the record for one string
 * enterprise id or every record.
 */
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IEnterprisePreferencesDataAccess
    {
        [OperationContract]
        EnterprisePreferencesData Get(string enterpriseId);

        [OperationContract]
        IEnumerable<EnterprisePreferencesData> GetAll();
    }
}
