/*
 * Storage-side inbox and sent-item reads, message and document detail, delete and read-state
 * updates, and email sending. Most reads come in a single-person form and an array form covering
 * several people under one account.
 */
using System;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.Documents;
namespace GalraNo.PatientPortal.Contract.Communication
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface ICommunicationDataAccess 
	{
		Inbox[] GetInbox(Guid accountId, Guid personId);
		Inbox[] GetInboxForAll(Guid accountId, Guid[] personIds);
		MailCount[] GetInboxUnReadCount(Guid accountId, Guid[] personIds);
		Inbox[] GetInboxData(Guid accountId, Guid personId, Guid practiceId);
		Outbox[] GetSentItemData(Guid accountId, Guid proxyId, Guid personId, Guid practiceId);
		Outbox[] GetSentItems(Guid accountId, Guid proxyId, Guid personId);
		Outbox[] GetSentItemsForAll(Guid accountId, Guid[] personIds);
		/// <summary>
		/// commType is a plain int, so nothing at this boundary limits it to CommunicationType
		/// values.
		/// </summary>
		Inbox[] GetInboxDataForType(Guid accountId, Guid personId, Guid practiceId, int commType);
		Outbox[] GetSentItemDataForType(Guid accountId, Guid proxyId, Guid personId, Guid practiceId, int commType);
		CommunicationDetail GetCommunicationDetailMessage(Guid communicationId, Guid recipientId);
		Document GetCommunicationDetailDocument(Guid communicationId);
		Document GetCommunicationDetailDocumentFileData(Guid communicationId);
		/// <summary>
		/// Delete and read/unread both take a CommunicationPatientXRef rather than ids.
		/// </summary>
		bool DeleteInboxData(CommunicationPatientXRef updateCommunication);
		bool MarkAsReadUnread(CommunicationPatientXRef updateCommunication);
		/// <summary>
		/// Returns a Guid here, while the manager's SendEmail returns bool.
		/// </summary>
		Guid SendEmail(ComposeEmail composeEmail);
		bool ValidateCommunicationMessage(Guid communicationMessageId);
		/// <summary>
		/// Person and practice ids arrive as strings rather than typed Guid arrays, so nothing here
		/// checks their format.
		/// </summary>
		Inbox[] GetDashboardNotificationWebsite(Guid accountId, string personIds, string practiceIds);
        Guid SendEmailWithMultipleRecipients(ComposeMultipleEmail composeEmail);
        /// <summary>
        /// The date range is required here, not nullable. The second method spans a site instead of
        /// a single practice.
        /// </summary>
        Inbox[] GetPracticeCommunications(Guid practiceId, DateTime dateFrom, DateTime dateTo, bool onlyUnreadMessages);
        Inbox[] GetCommunicationsForAllPractices(Guid siteId, DateTime dateFrom, DateTime dateTo, bool onlyUnreadMessages);
	}
}
