/*
 * WCF face of the communication features. It repeats every ICommunicationDataAccess signature as
 * an operation, except that the two send methods return bool instead of a Guid, and it adds
 * FetchRoutingPreference.
 */
using System;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.RoutingRule;
using GalraNo.PatientPortal.Contract.Documents;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Communication
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface ICommunicationManager : IService
	{
		[OperationContract] Inbox[] GetInbox(Guid accountId, Guid personId);
		[OperationContract] Inbox[] GetInboxForAll(Guid accountId, Guid[] personIds);
		/// <summary>
		/// A single call covers several people under one account.
		/// </summary>
		[OperationContract] MailCount[] GetInboxUnReadCount(Guid accountId, Guid[] personIds);
		[OperationContract] Inbox[] GetInboxData(Guid accountId, Guid personId, Guid practiceId);
		[OperationContract] Outbox[] GetSentItemData(Guid accountId, Guid proxyId, Guid personId, Guid practiceId);
		[OperationContract] Outbox[] GetSentItems(Guid accountId, Guid proxyId, Guid personId);
		[OperationContract] Outbox[] GetSentItemsForAll(Guid accountId, Guid[] personIds);
		[OperationContract] Inbox[] GetInboxDataForType(Guid accountId, Guid personId, Guid practiceId, int commType);
		[OperationContract] Outbox[] GetSentItemDataForType(Guid accountId, Guid proxyId, Guid personId, Guid practiceId, int commType);
		[OperationContract] CommunicationDetail GetCommunicationDetailMessage(Guid communicationId, Guid recipientId);
		[OperationContract] Document GetCommunicationDetailDocument(Guid communicationId);
		[OperationContract] Document GetCommunicationDetailDocumentFileData(Guid communicationId);
		[OperationContract] bool DeleteInboxData(CommunicationPatientXRef updateCommunication);
		[OperationContract] bool MarkAsReadUnread(CommunicationPatientXRef updateCommunication);
		/// <summary>
		/// Callers see only success or failure. The Guid that the data-access send returns is not
		/// part of this contract.
		/// </summary>
		[OperationContract] bool SendEmail(ComposeEmail composeEmail);
		[OperationContract] bool ValidateCommunicationMessage(Guid communicationMessageId);
		/// <summary>
		/// personIds and practiceIds are strings rather than Guid arrays, so no typed check happens
		/// at the service boundary.
		/// </summary>
		[OperationContract] Inbox[] GetDashboardNotificationWebsite(Guid accountId, string personIds, string practiceIds);
        [OperationContract] bool SendEmailWithMultipleRecipients(ComposeMultipleEmail composeEmail);
        [OperationContract] Inbox[] GetPracticeCommunications(Guid practiceId, DateTime dateFrom, DateTime dateTo, bool onlyUnreadMessages);
        [OperationContract] Inbox[] GetCommunicationsForAllPractices(Guid siteId, DateTime dateFrom, DateTime dateTo, bool onlyUnreadMessages);
        /// <summary>
        /// Takes no message category, unlike the appointments manager's FetchRoutingPreference.
        /// </summary>
        [OperationContract] RoutingRule.RoutingPreference FetchRoutingPreference(Guid personId, Guid practiceId);
	}
}
