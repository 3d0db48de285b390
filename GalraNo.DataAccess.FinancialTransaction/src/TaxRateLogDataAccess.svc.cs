/*
 * WCF contract for writing tax rate log records: add one, update one, or delete by a charge.
 */
using System.ServiceModel.Activation;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using System.ServiceModel;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface ITaxRateLogDataAccess
    {
        [OperationContract]
        void Add(TaxRateLogData taxRateLogData);

        /// <summary>
        /// Deletion is keyed by a ChargeData, not by a log record.
        /// </summary>
        [OperationContract]
        void Delete(ChargeData taxCharge);

        [OperationContract]
        void UpdateTaxRateLog(TaxRateLogData taxRateLogData);
    }
}
