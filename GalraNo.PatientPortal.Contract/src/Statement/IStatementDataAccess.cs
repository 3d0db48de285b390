namespace GalraNo.PatientPortal.Contract.Statement
{
    using System;
    using System.ServiceModel;

    /// <summary>
    /// Statement Data Access interface
    /// </summary>
    public interface IStatementDataAccess
    {
        /// <summary>
        /// This method get all statements of person.
        /// </summary>
        /// <param name="personId">person id</param>
        /// <returns>statement details data</returns> 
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
        StatementDetail StatementDetailInboxView(Guid statementId);

        /// <summary>
        /// Checks whether payments on statement can be done based on button and responsible user details
        /// </summary>
        /// <param name="statementId">statement id</param>
        /// <param name="businessUnitId">practice id</param>
        bool PaymentEnableCheck(Guid statementId, Guid businessUnitId);
    }
}
