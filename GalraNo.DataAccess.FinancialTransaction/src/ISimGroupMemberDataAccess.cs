/*
 * Declares a WCF contract that returns SimGroupMemberData for a group name, optionally narrowed by
 * library id and then also by payer and location ids. The two wider overloads carry explicit
 * operation names because WCF requires each name in a contract to be unique.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface ISimGroupMemberDataAccess
    {

        [OperationContract]
        IEnumerable<SimGroupMemberData> GetSimGroupMembers(string simGroupName);

        [OperationContract(Name = "GetSimGroupMembersByLibrary")]
        IEnumerable<SimGroupMemberData> GetSimGroupMembers(Guid simLibraryId, string simGroupName);

        [OperationContract(Name = "GetSimGroupMembersByLibraryPayerLocation")]
        IEnumerable<SimGroupMemberData> GetSimGroupMembers(Guid simLibraryId, string simGroupName, Guid payerId, Guid locationId);
    }
}
