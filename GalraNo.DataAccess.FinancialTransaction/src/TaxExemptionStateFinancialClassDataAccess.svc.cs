/*
 * WCF contract that reads tax exemption state financial class records: by library and state, one
 * by financial class, all for a state, or every record.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel.Activation;

using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using System.ServiceModel;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface ITaxExemptionStateFinancialClassDataAccess
    {
        [OperationContract]
        IEnumerable<TaxExemptionStateFinancialClassData> Get(Guid libraryId, string state);

        /// <summary>
        /// The overloads share the C# name Get, so each extra one gets its own WCF operation Name.
        /// </summary>
        [OperationContract(Name = "GetByFinancialClass")]
        TaxExemptionStateFinancialClassData Get(Guid libraryId, string state, Guid financialClassMasterListItemId);

        [OperationContract(Name = "GetByState")]
        IEnumerable<TaxExemptionStateFinancialClassData> Get(string state);

        [OperationContract]
        IEnumerable<TaxExemptionStateFinancialClassData> GetAll();
    }
}
