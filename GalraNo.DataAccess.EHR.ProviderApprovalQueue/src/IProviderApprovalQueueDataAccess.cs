/*
 * Data-access contract for a provider approval queue: it lists queued items, reads sign-off
 * status, and records accept, reject or reassign actions for documents, images, notes, ICS images,
 * reports and HIE documents. Each of these item kinds has a status getter and three action methods
 * that take the acting rendering provider's id, and reassignment also takes the target provider's
 * id. Sign-off comments are read by queue item id and added with an item type. Radiology helpers
 * map a queue item to an order and check that order for pending documents or images.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ProviderApprovalQueue;

namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    public interface IProviderApprovalQueueDataAccess
    {
        /// <summary>
        /// Returns the queue items that match a practice, a provider and a sign-off status, with
        /// view permissions and provider type passed in as well; allPractices and share are further
        /// boolean switches.
        /// </summary>
        IEnumerable<QueueItem> GetItems(string practiceId, Guid providerId, SignOffStatus status, ViewItemTypes viewPerms,
          OrderProviderType providerType, bool allPractices,bool share);

        /// <summary>
        /// Gives two results: the bool return, and a provider type written through the out
        /// parameter, which the implementation must assign before returning.
        /// </summary>
        bool GetLabSignoffRequired(out OrderProviderType providerType);

        /// <summary>
        /// All three ref arguments are both input and output, so the caller's provider id and dates
        /// may come back changed; all of them may be null.
        /// </summary>
        bool GetLinkedProviderEffectiveDates(ref Guid? providerId, ref DateTime? startDate, ref DateTime? endDate);

        /// <summary>
        /// Each practice comes back as a pair of strings.
        /// </summary>
        IEnumerable<Tuple<string, string>> GetPracticesForProvider(Guid providerId);

        bool IsProviderOutOfOffice(Guid providerId);

        #region Documents

        SignOffStatus GetDocumentSignOffStatus(Guid documentId);

        void AcceptDocument(Guid documentId, Guid renderingProviderId);

        void RejectDocument(Guid documentId, Guid renderingProviderId);

        void ReassignDocument(Guid documentId, Guid renderingProviderId, Guid reassignedProviderId);


        #endregion

        #region Images

        SignOffStatus GetImageSignOffStatus(Guid imageId);

        void AcceptImage(Guid imageId, Guid renderingProviderId);

        void RejectImage(Guid imageId, Guid renderingProviderId);

        void ReassignImage(Guid imageId, Guid renderingProviderId, Guid reassignedProviderId);

        #endregion

        #region Notes

        SignOffStatus GetNoteSignOffStatus(Guid noteId);

        void AcceptNote(Guid noteId, Guid renderingProviderId);

        void RejectNote(Guid noteId, Guid renderingProviderId);

        void ReassignNote(Guid noteId, Guid renderingProviderId, Guid reassignedProviderId);

        #endregion

        #region ICS Images
        SignOffStatus GetICSImageSignOffStatus(Guid documentId);

        /// <summary>
        /// Unlike the other item kinds, ICS images and HIE documents can also be fetched as a
        /// single QueueItem by id.
        /// </summary>
        QueueItem GetICSImage(Guid icsImageId);

        /// <summary>
        /// ICS image actions need both the document id and the ICS image id.
        /// </summary>
        void AcceptICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId);

        void RejectICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId);

        void ReassignICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId, Guid reassignedProviderId);
        #endregion

        #region Report
        SignOffStatus GetReportSignOffStatus(Guid reportId);
        void AcceptReport(Guid reportId, Guid renderingProviderId);
        void RejectReport(Guid reportId, Guid renderingProviderId);
        void ReassignReport(Guid reportId, Guid renderingProviderId, Guid reassignedProviderId);

        #endregion

        #region HIE Documents
        SignOffStatus GetHIEDocumentSignOffStatus(Guid hieDocumentId);
        QueueItem GetHIEDocument(Guid hieDocumentId);
        void AcceptHIEDocument(Guid hieDocumentId, Guid renderingProviderId);
        void RejectHIEDocument(Guid hieDocumentId, Guid renderingProviderId);
        void ReassignHIEDocument(Guid hieDocumentId, Guid renderingProviderId, Guid reassignedProviderId);
        #endregion

        string GetSignOffComments(Guid queueItemId);

        /// <summary>
        /// Builds the comment text from a SignOffComment and returns it; the storing is done by
        /// AddSignOffComment.
        /// </summary>
        string GetNewCommentText(SignOffComment signOffComment);

        void AddSignOffComment(Guid queueItemId, SignOffComment signOffComment, ItemType itemType);

        /// <summary>
        /// The nullable result lets an implementation return null when no radiology order is linked
        /// to the item.
        /// </summary>
        Guid? GetRadiologyOrderFromQueueItem(Guid queueItemId, ItemType itemType);

        bool DoesRadiologyOrderHavePendingDocuments(Guid orderNum);
        bool DoesRadiologyOrderHavePendingImages(Guid orderNum);

        string GetInclusionExclusionFlag();
    }
}
