/*
 * WCF contract that reads tax exemption state sim status records: one by library, state, sim code
 * and effective date, all for a state, or every record.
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
    public interface ITaxExemptionStateSimStatusDataAccess
    {
        [OperationContract]
        TaxExemptionStateSimStatusData Get(Guid libraryId, string state, string simCode, DateTime effectiveDate);

        /// <summary>
        /// The Name keeps this operation from clashing with the other Get.
        /// </summary>
        [OperationContract(Name = "GetByState")]
        IEnumerable<TaxExemptionStateSimStatusData> Get(string state);

        [OperationContract]
        IEnumerable<TaxExemptionStateSimStatusData> GetAll();
    }
}
