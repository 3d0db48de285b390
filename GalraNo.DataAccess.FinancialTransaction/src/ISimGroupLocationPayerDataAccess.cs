/*
 * Declares a WCF contract with an existence check for a sim library id and group name, and a read
 * of every SimGroupLocationPayerDATA row.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ISimGroupLocationPayerDataAccess
    {
        [OperationContract]
        bool Exists(Guid simLibraryId, string simGroupName);


        [OperationContract]
        IEnumerable<SimGroupLocationPayerDATA> GetAll();
      }
}
