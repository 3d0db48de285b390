/*
 * Declares a WCF contract for PendingChargeData. A single row is found by practice id, unique id
 * and encounter id together, and whole records are passed in to add or delete.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPendingChargeDataAccess
    {
        [OperationContract]
        PendingChargeData Get(string practiceId, Guid uniqId, Guid encounterId);

        [OperationContract]
        IEnumerable<PendingChargeData> GetAll();

        [OperationContract]
        void Add(PendingChargeData data);

        [OperationContract]
        void Delete(PendingChargeData data);
    }
}
