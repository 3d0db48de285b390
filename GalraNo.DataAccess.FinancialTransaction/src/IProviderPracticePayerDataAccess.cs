/*
 * Declares a WCF contract that reads ProviderPracticePayerData for a practice, provider and
 * service date. The variants differ in which of payer id and location id the caller supplies, and
 * every one returns a collection rather than a single row.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IProviderPracticePayerDataAccess
    {
        [OperationContract]
        IEnumerable<ProviderPracticePayerData> GetAll();

        [OperationContract]
        IEnumerable<ProviderPracticePayerData> GetByLocationAndPayer(string practiceId, Guid providerId, DateTime serviceDate, Guid payerId, Guid locationId);

        [OperationContract]
        IEnumerable<ProviderPracticePayerData> GetDefaultLocation(string practiceId, Guid providerId, DateTime serviceDate, Guid locationId);

        /// <summary>
        /// This is the only variant that takes neither a location id nor a payer id.
        /// </summary>
        [OperationContract]
        IEnumerable<ProviderPracticePayerData> GetDefaultLocationAndPayer(string practiceId, Guid providerId, DateTime serviceDate);

        [OperationContract]
        IEnumerable<ProviderPracticePayerData> GetDefaultPayer(string practiceId, Guid providerId, DateTime serviceDate, Guid locationId);
    }
}
