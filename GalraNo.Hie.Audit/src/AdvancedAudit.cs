namespace GalraNo.Hie.Audit
{
    using System;
    using Core.Extensions;
    using Core.Logging;
    using Shared.UserSecurity;

    /// <summary>
    /// The advanced audit
    /// </summary>
    public class AdvancedAudit : IAdvancedAudit
    {
        /// <summary>
        /// One token serves every call on this instance, and each permission check logs in on it
        /// before asking about the operation.
        /// </summary>
        private readonly ZENREROUserAccessToken accessToken = new ZENREROUserAccessToken();
        private string productId = "HIEGateway";
        private readonly object auditLock = new object();

        /// <summary>
        /// Initializes a new instance of the <see cref="AdvancedAudit"/> class.
        /// </summary>
        /// <param name="connectionString">
        /// The connection string.
        /// </param>
        /// <param name="productId">
        /// The product Id.
        /// </param>
        /// <exception cref="ArgumentNullException">
        /// Thrown when <paramref name="connectionString"/> is null.
        /// </exception>
        public AdvancedAudit(string connectionString, string productId)
        {
            // Only the connection string is required. A null or empty product id is accepted and
            // falls back to the default.
            if (connectionString == null)
            {
                throw new ArgumentNullException("connectionString");
            }

            this.ConnectionString = connectionString;
            this.ProductId = productId;
        }

        /// <summary>
        /// Gets the connection string.
        /// </summary>
        private string ConnectionString { get; set; }

        /// <summary>
        /// Gets the product Id.
        /// </summary>
        private string ProductId 
        {
            get
            {
                return this.productId;
            }

            // Null or empty values are ignored, so the product id stays "HIEGateway" unless a
            // non-empty id is given.
            set
            {
                if (!string.IsNullOrEmpty(value))
                { 
                    this.productId = value;
                }
            }
        }

        /// <summary>
        /// Check that user has rights to disable the advanced audit functionality
        /// </summary>
        /// <param name="userId">
        /// The user Id.
        /// </param>
        /// <param name="practiceId">
        /// The practice Id.
        /// </param>
        /// <returns>
        /// The <see cref="bool"/>.
        /// </returns>
        public bool UserHasAccessToDisable(string userId, string practiceId)
        {
            // The && short-circuits, so the operation permission is checked only after LoginUser
            // succeeds. A failed login returns false without asking about the operation.
            return this.accessToken.LoginUser(userId, practiceId) && this.accessToken.OperationAllowed(770);
        }
        
        /// <summary>
        /// The do advanced audit.
        /// </summary>
        /// <param name="ngPersonId">
        /// The ng Person id.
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
        /// The CQM Provider Id.
        /// </param>
        public void DoAdvancedAudit(Guid ngPersonId, string externalSystemId, string enterpriseId, string practiceId, int userId, string message, Interfaces.Common.HieGatewayOperation operation, Guid cqmProviderId)
        {
            // All audits through this instance run one at a time, and each builds and disposes its
            // own manager inside the lock.
            lock (this.auditLock)
            {
                using (var manager = new Interfaces.Common.AdvancedAuditManager(this.ProductId, enterpriseId, practiceId, this.ConnectionString, userId, null))
                {
                    manager.AddContext(this.ProductId);
                    // The audit entry is written only when the audit settings load. Otherwise the
                    // call returns quietly with nothing recorded.
                    if (manager.LoadContext())
                    {
                        manager.AdvancedAudit(externalSystemId, ngPersonId, operation, message, cqmProviderId, null, null);
                    }
                }
            }
        }

        /// <summary>
        /// The do advanced audit with logging
        /// </summary>
        /// <param name="ngPersonId"><see cref="Guid"/></param>
        /// <param name="externalSystemId">External system Id</param>
        /// <param name="enterpriseId">enterprise Id</param>
        /// <param name="practiceId">Practice Id</param>
        /// <param name="userId">User Id</param>
        /// <param name="message">Message to log</param>
        /// <param name="operation"><see cref="Interfaces.Common.HieGatewayOperation"/></param>
        /// <param name="cqmProviderId">cqm provider id</param>
        /// <param name="logger"><see cref="ICoreLogger"/> </param>
        public void DoAdvancedAudit(Guid ngPersonId, string externalSystemId, string enterpriseId, string practiceId, int userId, string message, Interfaces.Common.HieGatewayOperation operation, Guid cqmProviderId, ICoreLogger logger)
        {
            lock (this.auditLock)
            {
                // This is declared outside the try so the finally block can dispose it, and it
                // stays null if the constructor throws.
                Interfaces.Common.AdvancedAuditManager auditManager = null;
                try
                {
                    // A fresh suffix gives each manager a distinct instance id, for example
                    // "HIEGateway_" followed by a new Guid.
                    var managerInstanceId = this.ProductId + "_" + Guid.NewGuid();
                    logger.Trace("New Audit manager will be created");
                    logger.Trace("managerInstanceId '{0}'".FormatString(managerInstanceId));
                    logger.Trace("enterpriseId '{0}'".FormatString(enterpriseId));
                    logger.Trace("practiceId '{0}'".FormatString(practiceId));
                    auditManager = new Interfaces.Common.AdvancedAuditManager(managerInstanceId, enterpriseId, practiceId, this.ConnectionString, userId, null);
                    logger.Trace("Load Context (Load Audit settings)");
                    // The settings are loaded here, and the audit stops when they fail to load.
                    var contextLoaded = auditManager.LoadContext();
                    logger.Trace(contextLoaded ? "AATrace: auditManager.LoadContext() is true." : "AATrace: auditManager.LoadContext() is false so AA is stopped.");
                    if (!contextLoaded)
                    {
                        return;
                    }
                    logger.Trace("Set Context");
                    auditManager.SetContext("Rosetta");
                    logger.Trace("Call to do audit");
                    auditManager.AdvancedAudit(externalSystemId, ngPersonId, operation, message, cqmProviderId, null, null);
                    logger.Trace($"AATrace: manager.AdvancedAudit({externalSystemId},{operation.ToString()}) is called successfully.");
                }
                catch (Exception ex)
                {
                    // Exceptions are logged and not rethrown, so a failed audit never reaches the
                    // caller.
                    logger.Error($"AATrace: AA exception, {ex.Message}.");
                }
                finally
                {
                    // The null check covers a failure before the manager was assigned, so Dispose
                    // is only called on a constructed manager.
                    if (auditManager != null)
                    {
                        auditManager.Dispose();
                    }
                }
            }
        }
    }
}
