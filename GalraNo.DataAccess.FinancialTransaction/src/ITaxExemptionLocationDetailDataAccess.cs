/*
 * Declares a WCF contract for TaxExemptionLocationDetailData. One lookup uses library id, CPT-4
 * code and effective date, another adds a location id, and each returns one record; a third
 * operation reads every row.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ITaxExemptionLocationDetailDataAccess
    {
        [OperationContract]
        TaxExemptionLocationDetailData Get(Guid libraryId, string cpt4Code, DateTime effectiveDate);

        [OperationContract]
        TaxExemptionLocationDetailData GetByLocation(Guid locationId, Guid libraryId, string cpt4Code, DateTime effectiveDate);

        [OperationContract]
        IEnumerable<TaxExemptionLocationDetailData> GetAll();
    }
}
