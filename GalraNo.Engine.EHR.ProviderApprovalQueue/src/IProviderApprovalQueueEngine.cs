/*
 * Declares the operations of the provider approval queue engine: listing pending, rejected and
 * history items for a provider, loading an item's details and sign-off comments, and acting on
 * queue items. Each item kind has a getter by id. Most kinds also have accept, reject and reassign
 * overloads that take either the id or an already loaded QueueItem, plus AddXHistoryAndAudit
 * members that take the QueueItem and the provider ids. The listing methods take two ViewItemTypes
 * values: one for the kinds to view and one for the restricted kinds.
 */
using System;
using System.Collections.Generic;

using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.Contract.EHR.ProviderApprovalQueue;

namespace GalraNo.Engine.EHR.ProviderApprovalQueue
{
	public interface IProviderApprovalQueueEngine
	{
		IEnumerable<ItemType> GetItemTypes();

		/// <summary>
		/// The practice id is a string while providers are Guids. Unlike GetViewPermissions,
		/// providerType is passed by value here, so any adjusted provider type must be obtained
		/// beforehand.
		/// </summary>
		IEnumerable<QueueItem> GetPendingItems(
			string practiceId, Guid providerId, ViewItemTypes viewItems, ViewItemTypes restrictedItems, OrderProviderType providerType);

		IEnumerable<QueueItem> GetRejectedItems(
			string practiceId, Guid providerId, ViewItemTypes viewItems, ViewItemTypes restrictedItems, OrderProviderType providerType);

		/// <summary>
		/// The four show flags are independent of each other. Both date bounds are nullable, so a
		/// caller may leave out either end of the range.
		/// </summary>
		IEnumerable<QueueItem> GetHistoryItems(
			Guid providerId, bool showAccepted, bool showRejected, bool showReassigned,
			bool showByCurrentUser, DateTime? startDate, DateTime? endDate, ViewItemTypes viewItems, ViewItemTypes restrictedItems);

		QueueDetailedItem GetDetails(QueueItem paqItem);

		/// <summary>
		/// providerType is passed by ref, so the implementation can write a provider type back to
		/// the caller alongside the returned ViewItemTypes. The caller should read the variable
		/// after the call.
		/// </summary>
		ViewItemTypes GetViewPermissions(ref OrderProviderType providerType);

		IEnumerable<ProviderDelegateAuthorizer> GetPAQDelegateAuthorizers();

		IEnumerable<string> GetPracticesForProvider(Guid providerId);

		/// <summary>
		/// This takes a raw privacy level and two indicator strings rather than a patient id, so
		/// the caller has to supply these values itself.
		/// </summary>
		bool IsPatientRestricted(int privacyLevel, string includeInd, string excludeInd);

		// Document

		QueueItem GetDocument(Guid documentId);

		/// <summary>
		/// The id overload and the QueueItem overload that follows share a name. The id form spares
		/// the caller a separate GetDocument call before acting.
		/// </summary>
		void AcceptDocument(Guid documentId, Guid renderingProviderId);

		void AcceptDocument(QueueItem paqItem, Guid renderingProviderId);

		/// <summary>
		/// History and audit recording is declared apart from AcceptDocument and works from a
		/// loaded QueueItem. It can therefore be called as its own step.
		/// </summary>
		void AddAcceptedDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void RejectDocument(Guid documentId, Guid renderingProviderId);

		void RejectDocument(QueueItem paqItem, Guid renderingProviderId);

		void AddRejectedDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		/// <summary>
		/// Reassign methods take two provider ids: the renderingProviderId that every action takes,
		/// and a reassignedProviderId.
		/// </summary>
		void ReassignDocument(Guid documentId, Guid renderingProviderId, Guid reassignedProviderId);

		void ReassignDocument(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		void AddReassignedDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		// Image

		QueueItem GetImage(Guid imageId);

		void AcceptImage(Guid imageId, Guid renderingProviderId);

		void AcceptImage(QueueItem paqItem, Guid renderingProviderId);

		void AddAcceptedImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void RejectImage(Guid imageId, Guid renderingProviderId);

		void RejectImage(QueueItem paqItem, Guid renderingProviderId);

		void AddRejectedImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void ReassignImage(Guid imageId, Guid renderingProviderId, Guid reassignedProviderId);

		void ReassignImage(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		void AddReassignedImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		// Note

		QueueItem GetNote(Guid noteId);

		void AcceptNote(Guid noteId, Guid renderingProviderId);

		void AcceptNote(QueueItem paqItem, Guid renderingProviderId);

		void AddAcceptedNoteHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void RejectNote(Guid noteId, Guid renderingProviderId);

		void RejectNote(QueueItem paqItem, Guid renderingProviderId);

		void AddRejectedNoteHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void ReassignNote(Guid noteId, Guid renderingProviderId, Guid reassignedProviderId);

		void ReassignNote(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		void AddReassignedNoteHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		// ICSImage

		SignOffStatus GetICSImageSignOffStatus(Guid documentId);

		QueueItem GetICSImage(Guid icsImageId);

		/// <summary>
		/// Unlike the other kinds, the id-based ICS image actions need both the document id and the
		/// ICS image id.
		/// </summary>
		void AcceptICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId);

		void AcceptICSImage(QueueItem paqItem, Guid renderingProviderId);

		void AddAcceptedICSImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void RejectICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId);

		void RejectICSImage(QueueItem paqItem, Guid renderingProviderId);

		void AddRejectedICSImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void ReassignICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId, Guid reassignedProviderId);

		void ReassignICSImage(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		void AddReassignedICSImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		// Report

		QueueItem GetReport(Guid reportId);

		void AcceptReport(Guid reportId, Guid renderingProviderId);

		void AcceptReport(QueueItem paqItem, Guid renderingProviderId);

		void AddAcceptedReportHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void RejectReport(Guid reportId, Guid renderingProviderId);

		void RejectReport(QueueItem paqItem, Guid renderingProviderId);

		void ReassignReport(Guid reportId, Guid renderingProviderId, Guid reassignedProviderId);

		void ReassignReport(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		void AddReassignedReportHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		// HIEDocument

		QueueItem GetHIEDocument(Guid hieDocumentId);

		void AcceptHIEDocument(Guid hieDocumentId, Guid renderingProviderId);

		void AcceptHIEDocument(QueueItem paqItem, Guid renderingProviderId);

		void AddAcceptedHIEDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void RejectHIEDocument(Guid hieDocumentId, Guid renderingProviderId);

		void RejectHIEDocument(QueueItem paqItem, Guid renderingProviderId);

		void AddRejectedHIEDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void ReassignHIEDocument(Guid hieDocumentId, Guid renderingProviderId, Guid reassignedProviderId);

		void ReassignHIEDocument(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		void AddReassignedHIEDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		/// <summary>
		/// For orders, this interface declares only the history-and-audit members.
		/// </summary>
		void AddSignedOffOrderHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId);

		void AddReassignedOrderHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId);

		/// <summary>
		/// One overload looks comments up by item type and id. The other formats a sequence the
		/// caller already holds, such as the result of GetSignOffComments, without a second lookup.
		/// </summary>
		string GetSignOffCommentsText(ItemType itemType, Guid queueItemId);

		string GetSignOffCommentsText(IEnumerable<SignOffComment> comments);

		IEnumerable<SignOffComment> GetSignOffComments(ItemType itemType, Guid queueItemId);

		string GetNewCommentText(SignOffComment comment);

		/// <summary>
		/// The item type is passed with the id, which suggests the same id form is used across item
		/// kinds. The item type selects the kind.
		/// </summary>
		void AddSignOffComment(Guid queueItemId, SignOffComment signOffComment, ItemType itemType);

		/// <summary>
		/// This returns a bool and also passes a nullable orderNum by ref. A caller must pass a
		/// variable and read orderNum after the call as well as checking the result.
		/// </summary>
		bool ShouldSignOffRadiologyOrder(Guid queueItemId, ItemType itemType, ref Guid? orderNum);

		/// <summary>
		/// The security level is keyed by a document name string, not by an id.
		/// </summary>
		int GetDocumentSecurityLevel(string documentName);

		// Templates

		IEnumerable<string> GetDocumentNames();

		IEnumerable<string> GetImageNames();

		IEnumerable<string> GetReportNames();

		TemplateData GetTemplate(string templateName);

		IEnumerable<TemplateData> GetTemplates();
	}
}
