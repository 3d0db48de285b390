/*
 * Declares a WCF contract that reads EncounterPayerData, either all rows or those for one
 * encounter id. It also has a boolean lookup keyed by a payer string.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IEncounterPayerDataAccess
    {
        [OperationContract]
        IEnumerable<EncounterPayerData> GetByEncounterId(Guid encounterId);

        [OperationContract]
        IEnumerable<EncounterPayerData> GetAll();

        [OperationContract]
        bool GetPayerLineItemAuthRef(string strpayer);
    }
}
