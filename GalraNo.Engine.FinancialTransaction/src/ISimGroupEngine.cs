/*
 * Declares the WCF contract for SIM groups. It checks whether a group has location and payer
 * entries in a library, reads its description, and lists its members. The member lookup has three
 * overloads, so the second and third carry their own published Names.
 */
namespace GalraNo.Engine.FinancialTransaction
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using GalraNo.Contract.FinancialTransaction;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface ISimGroupEngine
    {
        
        /// <summary>
        /// Keyed by library and group name, like the description lookup.
        /// </summary>
        [OperationContract()]
        bool SimGroupLocationPayerExists(System.Guid simLibraryId, string simGroupName);
        
        /// <summary>
        /// There are three overloads of this operation; each carries its own operation name, as
        /// WCF requires.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.SimGroupMemberData> GetSimGroupMembers(System.Guid simLibraryId, string simGroupName, System.Guid payerId, System.Guid locationId);
        
        /// <summary>
        /// Published as GetSimGroupMembersByLibrary; it drops the payer and location filters.
        /// </summary>
        [OperationContract(Name="GetSimGroupMembersByLibrary")]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.SimGroupMemberData> GetSimGroupMembers(System.Guid simLibraryId, string simGroupName);
        
        /// <summary>
        /// Published as GetSimGroupMembersByGroupName; it takes only the group name, with no
        /// library id.
        /// </summary>
        [OperationContract(Name="GetSimGroupMembersByGroupName")]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.SimGroupMemberData> GetSimGroupMembers(string simGroupName);
        
        [OperationContract()]
        string GetSimGroupDescription(System.Guid simLibraryId, string simGroupName);
    }
}
