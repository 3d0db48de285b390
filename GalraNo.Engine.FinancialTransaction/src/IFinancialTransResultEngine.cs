/*
 * Declares the WCF contract for stored financial transaction results. It stores results, reads the
 * most recent session for a source and message category, and deletes a category's results for a
 * source except those of one session. LogInformation has four overloads, so each extra form needs
 * its own published Name.
 */
namespace GalraNo.Engine.FinancialTransaction
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using GalraNo.Contract.FinancialTransaction;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface IFinancialTransResultEngine
    {
        
        /// <summary>
        /// dateOverride is a required DateTime, not a nullable one, so a caller must always supply
        /// a date.
        /// </summary>
        [OperationContract()]
        bool AddFinancialTransactionResults(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.FinancialTransactionResultData> financialTransactionResults, System.DateTime dateOverride);
        
        /// <summary>
        /// Keyed by source and category like GetMostRecentSession; sessionId names the session
        /// whose rows are kept.
        /// </summary>
        [OperationContract()]
        void DeleteForCategoryExceptSession(System.Guid sessionId, System.Guid sourceId, string category);
        
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.FinancialTransactionResultData GetMostRecentSession(System.Guid sourceId, string messageCategory);
        
        /// <summary>
        /// This and the next three overloads share one method name and are told apart by
        /// distinct Name values. The source type is given either as a string or as SourceTypeEnum.
        /// </summary>
        [OperationContract()]
        void LogInformation(System.Guid sourceId, string sourceType, GalraNo.Contract.FinancialTransaction.ServiceItemData simParms);
        
        /// <summary>
        /// Adds a ResultAudit argument to the plain string form.
        /// </summary>
        [OperationContract(Name="LogInformationWithAudit")]
        void LogInformation(System.Guid sourceId, string sourceType, GalraNo.Contract.FinancialTransaction.ServiceItemData simParms, GalraNo.Contract.FinancialTransaction.ResultAudit resultAudit);
        
        /// <summary>
        /// Takes SourceTypeEnum where the first overload takes a string.
        /// </summary>
        [OperationContract(Name="LogInformationByEnum")]
        void LogInformation(System.Guid sourceId, GalraNo.Contract.FinancialTransaction.ServiceItemData.SourceTypeEnum sourceType, GalraNo.Contract.FinancialTransaction.ServiceItemData simParms);
        
        /// <summary>
        /// Combines the enum source type with a ResultAudit.
        /// </summary>
        [OperationContract(Name="LogInformationByEnumWithAudit")]
        void LogInformation(System.Guid sourceId, GalraNo.Contract.FinancialTransaction.ServiceItemData.SourceTypeEnum sourceType, GalraNo.Contract.FinancialTransaction.ServiceItemData simParms, GalraNo.Contract.FinancialTransaction.ResultAudit resultAudit);
    }
}
