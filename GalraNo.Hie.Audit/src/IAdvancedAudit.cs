namespace GalraNo.Hie.Audit
{
    using System;
    using Interfaces.Common;
    using Core.Logging;

    /// <summary>
    /// The AdvancedAudit interface.
    /// </summary>
    public interface IAdvancedAudit
    {
        /// <summary>
        /// The user has access to disable.
        /// </summary>
        /// <param name="userId">
        /// The user id.
        /// </param>
        /// <param name="practiceId">
        /// The practice id.
        /// </param>
        /// <returns>
        /// The <see cref="bool"/>.
        /// </returns>
        bool UserHasAccessToDisable(string userId, string practiceId);

        /// <summary>
        /// Perform an Advanced Audit operation
        /// </summary>
        /// <param name="ngPersonId">
        /// The ng person id.
        /// </param>
        /// <param name="externalSystemId">
        /// The external system id.
        /// </param>
        /// <param name="enterpriseId">
        /// The enterprise id.
        /// </param>
        /// <param name="practiceId">
        /// The practice id.
        /// </param>
        /// <param name="userId">
        /// The user id.
        /// </param>
        /// <param name="message">
        /// The message.
        /// </param>
        /// <param name="operation">
        /// The operation.
        /// </param>
        /// <param name="cqmProviderId">
        /// THe CQM provider Id
        /// </param>
        void DoAdvancedAudit(Guid ngPersonId, string externalSystemId, string enterpriseId, string practiceId, int userId, string message, HieGatewayOperation operation, Guid cqmProviderId);

        /// <summary>
        /// Perform an Advanced Audit operation with logging functionality
        /// </summary>
        /// <param name="ngPersonId"><see cref="Guid"/></param>
        /// <param name="externalSystemId">External system Id</param>
        /// <param name="enterpriseId">enterprise Id</param>
        /// <param name="practiceId">Practice Id</param>
        /// <param name="userId">User Id</param>
        /// <param name="message">Message to log</param>
        /// <param name="operation"><see cref="GalraNo.Interfaces.Common.HieGatewayOperation"/></param>
        /// <param name="cqmProviderId">cqm provider id</param>
        /// <param name="logger"><see cref="ICoreLogger"/> </param>
        void DoAdvancedAudit(Guid ngPersonId, string externalSystemId, string enterpriseId, string practiceId,
            int userId, string message, HieGatewayOperation operation, Guid cqmProviderId, ICoreLogger logger);
    }
}
