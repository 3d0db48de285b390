/*
 * Declares a WCF contract for FinancialTransactionResultData. It adds a result, deletes results
 * for a category and source id except those with the given session id, and fetches the latest
 * result for a session and message category.
 */
using System;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IFinancialTransactionResultDataAccess
    {
        [OperationContract]
        void Add(FinancialTransactionResultData finTransResultData);

        [OperationContract]
        void DeleteForSourceWhereNotSessionId(Guid sessionId, string category, Guid sourceId);

        [OperationContract]
        FinancialTransactionResultData GetLatestSessionForCategory(Guid sessionId, string messageCategory);
    }
}
