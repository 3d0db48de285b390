/*
 * Declares storage and audit of incoming XDR content under a settable user context. It stores
 * single documents or whole submission sets for a person and an external system. It also retrieves
 * on-demand documents by unique id and audits provide-and-register and retrieve calls, each with a
 * success flag.
 */
using System.Collections.Generic;
using GalraNo.Hie.ExternalServiceTypes.RetrieveDocumentSetService;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using System;
using GalraNo.Hie.Xds.Core.DataAccess;
using DocumentType = GalraNo.Hie.ExternalServiceTypes.DocumentType;

namespace GalraNo.Hie.Gateway.XdrServices
{
    public interface IXdrServiceProvider
    {
        /// <summary>
        /// Besides the ids used for a set, storing one document also takes the submission set
        /// unique id and uuid, the Direct subject, the sender address and a practice id. Both store
        /// methods return a bool.
        /// </summary>
        bool StoreHieDocument(DocumentBo documentBo, Guid galraNoPersonId, int externalSystemId, WorkflowNotificationDto workflowNotification, string submissionSetUniqueId, string submissionSetUuid, string directSubject, string directFromAddress, Contracts.GalraNoServices.DataContracts.HieDocumentSource sourceType, string practiceId);
        /// <summary>
        /// sourceType is the Contracts enum, not the HieDocumentSource declared in
        /// GalraNoServices.BL, which is also imported here.
        /// </summary>
        bool StoreHieSubmissionSet(SubmissionSetBo submissionSetBo, Guid galraNoPersonId, int externalSystemId, WorkflowNotificationDto workflowNotification, Contracts.GalraNoServices.DataContracts.HieDocumentSource sourceType);
        List<DocumentBo> RetrieveOnDemandDocument(string[] uniqueIds);        
        UserContextBo UserContextBo { get; set; }
        void AuditProvideAndRegister(bool success, SubmissionSetBo submissionSetBo);
        void AuditRetrieveDocumentSet(bool success, string[] uniqueIds);

        OutboundReferralRecipientInfoDto GetOutboundDetailsFromEmail(string email, int externalSystemId); //Used to determine where the receiver wants MDN sent
    }
}
