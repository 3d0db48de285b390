namespace GalraNo.PatientPortal.Contract.Statement
{
    using System;    
    using System.ServiceModel;
    using GalraNo.iFX.Contract;
    
    /// <summary>
    /// Interface for statement manager operations
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IStatementManager : IService
    {
        /// <summary>
        /// Gets the statements of person.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <returns>Statement information object</returns>
        [OperationContract]
        StatementDetail[] GetStatements(Guid personId);

        /// <summary>
        /// This method get all statements of person.
        /// </summary>
        /// <param name="personIds">person id</param>
        /// <returns>statement details data</returns> 
        [OperationContract]
        StatementDetail[] GetStatementsForAll(Guid[] personIds);

        /// <summary>
        /// Gets the statement detail using the statementDetailId from database
        /// for Inbox View Details page.
        /// </summary>
        /// <param name="statementId">statement id</param>
        /// <returns>statement detail based on id</returns>
        [OperationContract]
        StatementDetail StatementDetailInboxView(Guid statementId);
    }
}
