/*
 * Declares provider and practice lookups, inbound document storage, referral and delivery status
 * updates, message packaging and consent checks; all members except ValidateConsent take a
 * UserContextBo.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    /// <summary>
    /// Exposes methods that wrap calls into GalraNoService layer and transforms Soap calls into direct call
    /// </summary>
    public interface IGalraNoServiceProvider
    {
        Guid GetProviderIdForUser(int userId, UserContextBo userContextBo);
        /// <summary>
        /// Resolves the provider Guid from an npi string rather than from a user id.
        /// </summary>
        Guid GetProviderIdForNpi(string npi, UserContextBo userContextBo);
        string GetInboundProviderDirectEmail(Guid providerId, UserContextBo userContextBo);

        /// <summary>
        /// Resolves an address for a provider within an external practice; the next member resolves
        /// one from the external practice id alone.
        /// </summary>
        string GetOutboundRecipientEmailForProvider(Guid providerId, string externalPracticeId, UserContextBo userContextBo);
        string GetOutboundRecipientEmailForExternalPractice(string externalPracticeId, UserContextBo userContextBo);

        ResponseBo StoreHieDocument(DocumentBo documentBo, int externalSystemId, HieDocumentSource xdsSourceType,
            string submissionSetUniqueId, string submissionSetUuid, UserContextBo userContextBo, bool isInternal = false, string externalMsg = "");
        /// <summary>
        /// Links an order Guid to an external id and message id within one external system; status
        /// for the same order is set on the next member.
        /// </summary>
        void SetTemplateReferralCrossReferenceId(int externalSystemId, Guid orderId, string externalId, string messageId, UserContextBo userContextBo);
        void SetTemplateReferralStatus(Guid orderId, MdnStatus mdnStatus, UserContextBo userContextBo);
        ResponseBo SetDeliveryStatus(Guid packageId, MdnStatus mdnStatus, UserContextBo userContextBo, string coments = "");
        /// <summary>
        /// Same as the package overload, but keyed by an mdn transaction id string.
        /// </summary>
        ResponseBo SetDeliveryStatus(string mdnTransactionId, MdnStatus mdnStatus, UserContextBo userContextBo, string coments = "");
        CreateMessageContentForSubmissionSetResponseBo CreateAndPackageMessageContentForSubmissionSet(string submissionSetId, string mdnSequenceId, Guid templateReferralId,
            UserContextBo userContext);

        void ValidateConsent(Guid personId, string externalSystemId, IEnumerable<string> practices, HieConsentType hieConsentType);
    }
}
