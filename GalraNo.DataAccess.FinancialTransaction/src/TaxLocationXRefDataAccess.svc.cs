/*
 * WCF contract with one operation that looks up a tax location cross-reference from state, county,
 * city, zip and service date.
 */
using System;
using System.ServiceModel.Activation;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using System.ServiceModel;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface ITaxLocationXRefDataAccess
    {
        [OperationContract]
        TaxLocationXRefData Get(string state, Guid county, string city, string zip, DateTime serviceDate);
    }
}
