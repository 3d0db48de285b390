/*
 * Declares a WCF contract that reads SimGroupData, either every row or the groups matching a
 * service item library id and group name.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ISimGroupDataAccess
    { 
        [OperationContract]
        IEnumerable<SimGroupData> GetAll();

        [OperationContract]
        IEnumerable<SimGroupData> GetSimGroupsWith(Guid serviceItemLibraryId, string serviceItemGroupName);
    }
}
