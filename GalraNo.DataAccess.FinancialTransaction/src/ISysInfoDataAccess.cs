/*
 * Declares a WCF contract with a single operation that returns logging levels as SysInfoData.
 */
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ISysInfoDataAccess
    {
        [OperationContract]
        SysInfoData GetLoggingLevels();
    }
}
