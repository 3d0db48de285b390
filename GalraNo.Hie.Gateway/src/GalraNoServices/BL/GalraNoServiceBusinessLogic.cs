namespace GalraNo.Hie.Gateway.GalraNoServices.BL
{
    using System;
    using GalraNo.Core.Extensions;
    using GalraNo.Hie.Configuration.ConfigSections;
    using GalraNo.Hie.Core.Services.Bl.Contract;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Gateway.GalraNoServices.Dao;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;

    /// <summary>
    /// The Business Logic for galrano services
    /// </summary>
    public class GalraNoServiceBusinessLogic : HieGatewayEnvDescriptor, IGalraNoServiceBusinessLogic
    {
        /// <summary>
        /// The galrano dao
        /// </summary>
        private readonly IGalraNoServiceDao dao;

        /// <summary>
        /// Initializes a new instance of the <see cref="GalraNoServiceBusinessLogic"/> class.
        /// </summary>
        /// <param name="dao">The dao.</param>
        /// <param name="configurationResolver">A resolver for all the Rhio configuration information.</param>
        public GalraNoServiceBusinessLogic(IGalraNoServiceDao dao, IRhioConfigurationResolver configurationResolver)
            : base(configurationResolver)
        {
            this.dao = dao;
        }

        /// <summary>
        /// Stores HIE Transactions
        /// </summary>
        /// <param name="bo">The audit business object.</param>
        public void AuditHieTransaction(HieTransactionAuditBo bo)
        {
            // A fresh key is assigned here for every call, so any SeqNo set by the caller is
            // overwritten and the same object audited twice gets two distinct keys.
            bo.SeqNo = Guid.NewGuid();

            // Create Audit Record
            this.dao.AuditHieTransaction(bo);
        }

        /// <summary>
        /// Gets the provider id for user.
        /// </summary>
        /// <param name="userId">The user identifier.</param>
        /// <returns>The providerId for the user.</returns>
        public Guid GetProviderIdForUser(int userId)
        {
            this.RhioLogger.Trace("GetProviderIdForUser() with userId = '{0}')".FormatString(userId));
            return this.dao.GetProviderIdForUser(userId);
        }

        /// <summary>
        /// Gets the provider id for NPI.
        /// </summary>
        /// <param name="npi">The NPI.</param>
        /// <returns>The providerId for Npi.</returns>
        public Guid GetProviderIdForNpi(string npi)
        {
            this.RhioLogger.Trace("GetProviderIdForNpi() with npi = '{0}')".FormatString(npi));
            return this.dao.GetProviderIdForNpi(npi);
        }

        /// <summary>
        /// Gets the receiver direct address for the inbound provider with the configuration of the external system specified.
        /// </summary>
        /// <returns>The provider's direct address.</returns>
        public string GetDirectAddressForInboundProvider(string practiceId, Guid providerId, int externalSystemId)
        {
            this.RhioLogger.Trace(
                "GetDirectAddressForInboundProvider() with practiceId = '{0}', providerId = '{1}', external system = '{2}')"
                    .FormatString(practiceId, providerId, externalSystemId));

            return this.dao.GetDirectAddressForInboundProvider(practiceId, providerId, externalSystemId);
        }

        /// <summary>
        /// Gets the direct address for the outbound provider.
        /// </summary>
        /// <returns>The provider's direct address.</returns>
        public string GetDirectAddressForOutboundProvider(Guid providerId, string externalPracticeId, int externalSystemId)
        {
            this.RhioLogger.Trace(
                "GetDirectAddressForOutboundProvider() for providerId = '{0}' of external practice = '{1}' , external system = '{2}'"
                    .FormatString(providerId, externalPracticeId, externalSystemId));

            return this.dao.GetDirectAddressForOutboundProvider(providerId, externalPracticeId, externalSystemId);
        }

        /// <summary>
        /// Gets the outbound referral recipient details for an email.
        /// </summary>
        /// <returns>The outbound referral recipient details.</returns>
        public OutboundReferralRecipientInfoDto GetOutboundDetailsFromEmail(string emailId, int extenalSystemId)
        {
            this.RhioLogger.Trace("GetOutboundDetailsFromEmail() with emailId = '{0}', extenalSystem = '{1}'".FormatString(emailId, extenalSystemId));
            return this.dao.GetOutboundDetailsFromEmail(emailId, extenalSystemId);
        }

        /// <summary>
        /// Gets the direct address for the outbound external practice.
        /// </summary>
        /// <returns>The external practice's direct address.</returns>
        public string GetDirectAddressForOutboundExternalPractice(string externalPracticeId, int externalSystemId)
        {
            this.RhioLogger.Trace(
                "GetDirectAddressForOutboundExternalPractice() with externalPracticeId = '{0}'".FormatString(externalPracticeId));

            return this.dao.GetDirectAddressForOutboundExternalPractice(externalPracticeId, externalSystemId);
        }

        /// <summary>
        /// Sets the Template Referral Cross Reference Id.
        /// </summary>
        /// <param name="externalSystemId">The external system identifier.</param>
        /// <param name="orderId">The order identifier.</param>
        /// <param name="externalId">The external identifier.</param>
        /// <param name="messageId">The Input message ID from the recipient.</param>
        /// <param name="userId">The user identifier.</param>
        public void SetTemplateReferralCrossReferenceId(int externalSystemId, Guid orderId, string externalId, string messageId, int userId)
        {
            this.RhioLogger.Trace(
                "SetTemplateReferralCrossReferenceId() with externalSystemId = '{0}', orderId = '{1}', externalId = '{2}', messageId='{3}'"
                    .FormatString(externalSystemId, orderId, externalId, messageId));

            // The dao reports whether an existing cross reference was updated (true) or a new one
            // created (false); only the trace message depends on it.
            var updated = this.dao.SetTemplateReferralCrossReferenceId(externalSystemId, orderId, externalId, messageId, userId);

            this.RhioLogger.Trace("Successfully {0} cross reference id for orderId = '{1}'".FormatString(updated ? "updated" : "created", orderId));
        }

        /// <summary>
        /// Sets referral status
        /// </summary>
        /// <param name="orderId">The order identifier.</param>
        /// <param name="mdnStatus">The MDN status.</param>
        /// <param name="userId">The user identifier.</param>
        public void SetTemplateReferralStatus(Guid orderId, MdnStatus mdnStatus, int userId)
        {
            this.RhioLogger.Trace("SetTemplateReferralStatus() with orderId: '{0}', mdnStatus: {1}".FormatString(orderId, mdnStatus));
            // Statuses without a fixed text get an empty description, not null.
            var statusDescription = GetMdnStatusDescription(mdnStatus);
            // A false result is only traced, never thrown, so a missing referral for the order
            // goes unnoticed by the caller.
            var updated = this.dao.SetTemplateReferralStatus(orderId, mdnStatus, statusDescription, userId);
            this.RhioLogger.Trace("{0} set referral status for orderId = '{1}'".FormatString(updated ? "Successfully" : "Could not", orderId));
        }

        /// <summary>
        /// Gets the description from mdn status.
        /// </summary>
        /// <param name="mdnStatus">The mdn status.</param>
        /// <returns>The mdn status description.</returns>
        private static string GetMdnStatusDescription(MdnStatus mdnStatus)
        {
            string statusDescription;
            // Only these four statuses have a user-facing text; any other value, including ones
            // added to MdnStatus later, falls to the empty string.
            switch (mdnStatus)
            {
                case MdnStatus.CcdSent:
                    statusDescription = "CCD sent.";
                    break;
                case MdnStatus.CcdFailure:
                    statusDescription = "Error sending CCD.";
                    break;
                case MdnStatus.Success:
                    statusDescription = "Message delivered to the recipient.";
                    break;
                case MdnStatus.Failure:
                    statusDescription = "Message has failed delivery to the recipient. Please contact your system administrator.";
                    break;
                default:
                    statusDescription = string.Empty;
                    break;
            }

            return statusDescription;
        }

        /// <summary>
        /// Sets the processing status of an HIE document.
        /// </summary>
        /// <param name="transactionId">The transaction id</param>
        /// <param name="packageId">The package Id</param>
        /// <param name="mdnStatus">The mdn status</param>
        /// <param name="failedIfNoSuccess">Declares that the status of the package_id will be failed when its Confirm Notification Status is we don't have another status with success.</param>
        /// <param name="coments">The comments</param>
        /// <param name="userId">The user identifier</param>
        public void SetDeliveryHieSubSetStatus(string transactionId, Guid packageId, MdnStatus mdnStatus, bool failedIfNoSuccess, string coments, int userId)
        {
            this.RhioLogger.Trace("NG BL: SetDeliveryHieSubSetStatus: transactionId '{0}'; status {1}.".FormatString(transactionId, mdnStatus));

            Guid orderId = default(Guid);
            bool statusRecorded = false;
            // A transaction id takes precedence over the package id; the package id is used only
            // when no transaction id is given, and when both are empty nothing is recorded and
            // orderId stays empty.
            if (!transactionId.IsNullOrEmpty())
            {
                // In this mode the passed mdnStatus is not written: the document is marked Failure
                // only if no Success status was found, otherwise it is left alone.
                if (failedIfNoSuccess)
                {
                    // The dao checks the latest status for this transaction against the enum name
                    // as a string, so the stored status text must match MdnStatus names exactly.
                    var exist = this.dao.DoesLatestStatusExist(transactionId, MdnStatus.Success.ToString());
                    if (!exist)
                    {
                        RhioLogger.Warning("There are no evidence of successful delivery of the document in sequence '{0}'. Will set delivery to failed.".FormatString(transactionId));
                        dao.SetDeliveryHieDocumentStatus(transactionId, MdnStatus.Failure.ToString(), coments, userId);
                        mdnStatus = MdnStatus.Failure;
                        statusRecorded = true;
                    }
                }
                else
                {
                    bool insertStatus = true;
                    // A Success that arrives after the transaction was already recorded as Failure
                    // is dropped, so a late delivery notice never overwrites a timeout failure.
                    if (mdnStatus == MdnStatus.Success)
                    {
                        insertStatus = !this.dao.DoesLatestStatusExist(transactionId, MdnStatus.Failure.ToString());
                        if (!insertStatus)
                        {
                            this.RhioLogger.Warning("NG BL: Sequence '{0}' was not delivered on time and recorded as failed.".FormatString(transactionId));
                        }
                    }

                    if (insertStatus)
                    {
                        this.dao.SetDeliveryHieDocumentStatus(transactionId, mdnStatus.ToString(), coments, userId);
                        statusRecorded = true;
                    }
                }
                
                // The order is looked up only when a status was recorded, so the referral status
                // below follows the document status.
                if (statusRecorded)
                {
                    orderId = this.dao.GetOrderIdForMsgPackage(transactionId);
                }
            }
            else if (packageId != Guid.Empty)
            {
                this.dao.SetDeliveryHieDocumentStatus(packageId, mdnStatus.ToString(), coments, userId);
                orderId = this.dao.GetOrderIdForMsgPackage(packageId);
            }

            //// Update status to HieSubSet table and Template_Referral table
            if (orderId != Guid.Empty && mdnStatus != MdnStatus.CcdSent)
            {
                this.SetTemplateReferralStatus(orderId, mdnStatus, userId);
            }
        }

        /// <summary>
        /// Creates the and package message content for submission set.
        /// </summary>
        /// <param name="mdnSequenceId">The MDN sequence identifier.</param>
        /// <param name="submissionSetId">The submission set identifier.</param>
        /// <param name="templateReferralId">The template referral identifier.</param>
        /// <param name="userId">The user identifier.</param>
        /// <param name="personId">The person identifier.</param>
        /// <param name="practiceId">The practice identifier.</param>
        /// <param name="enterpriseId">The enterprise identifier.</param>
        /// <param name="cqmProviderId">The CQM provider identifier.</param>
        public Guid CreateAndPackageMessageContentForSubmissionSet(
            string mdnSequenceId,
            string submissionSetId,
            Guid templateReferralId,
            int userId,
            Guid personId,
            string practiceId,
            string enterpriseId,
            Guid cqmProviderId)
        {
            return this.dao.CreateAndPackageMessageContentForSubmissionSet(
                mdnSequenceId,
                submissionSetId,
                templateReferralId,
                userId,
                personId,
                practiceId,
                enterpriseId, 
                cqmProviderId);
        }

        /// <summary>
        /// Gets the current status of the HIE delivery
        /// </summary>
        /// <param name="sequenceId">The orig_transaction_id from the gatewaylog table.</param>
        /// <returns>The delivery status of the document.</returns>
        public MdnStatus GetDeliveryHieStatus(string sequenceId)
        {
            string status = this.dao.GetLatestDeliveryStatus(sequenceId);
            // Enum.Parse throws when the stored status is null or not an MdnStatus name, so every
            // status written to this table must come from MdnStatus.ToString().
            return (MdnStatus)Enum.Parse(typeof(MdnStatus), status);
        }
    }
}
