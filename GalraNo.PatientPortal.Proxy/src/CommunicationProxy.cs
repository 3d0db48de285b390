namespace GalraNo.PatientPortal.Proxy
{
	using System;
	using System.Linq;
	using System.Reflection;
	using global::StructureMap;
	using iFX.Contract;
	using iFX.Proxy;
	using GalraNo.PatientPortal.Common;
	using GalraNo.PatientPortal.Contract.Communication;
	using GalraNo.PatientPortal.Contract.Documents;
	using GalraNo.PatientPortal.Contract.RoutingRule;
	using System.ServiceModel.Channels;

    /// <summary>
    ///     WCF Proxy class for the Communication Manager component.  Invokes Communication Manager component methods.
    /// </summary>
    public sealed class CommunicationProxy : PatientPortalProxyBase<ICommunicationManager>, ICommunicationManager
    {
        #region Construction and Finalization

        /// <summary>
        /// This constructor does not call OpenChannel, so the caller has to open a channel before
        /// any operation is invoked.
        /// </summary>
        public CommunicationProxy()
        {
          
        }

        public CommunicationProxy(string baseAddress)
            : base()
        {
            // The channel is opened as soon as the proxy is built, so a bad base address fails
            // here rather than on the first call.
            OpenChannel(baseAddress);
        }

        #endregion

        #region IChannelClient Properties

        /// <summary>
        ///     Creates the communication binding type to be used when connecting to a service instance.
        /// </summary>
        /// <returns>The configured binding.</returns>
        protected override Binding CreateBinding()
        {
            // The base binding is taken as the starting point and only its size limits are raised
            // here, so its other settings carry over.
            var binding = base.CreateBinding();

            // Set the max string content and max array length that can hold the communication messages payload object.
            if (binding is CustomBinding)
            {
                // Check for TextMessageEncodingBindingElement or BinaryMessageEncodingBindingElement
                var textElement =
                    (binding as CustomBinding).Elements.OfType<TextMessageEncodingBindingElement>().FirstOrDefault();
                var binaryElement =
                    (binding as CustomBinding).Elements.OfType<BinaryMessageEncodingBindingElement>().FirstOrDefault();

                // Check if neither message encoding is present
                if (textElement == null && binaryElement == null)
                {
                    // Failing here stops the proxy from running with the default quotas, under
                    // which large communication payloads would be refused.
                    throw new InvalidOperationException(
                        "No known message encoding is present on the custom binding's binding elements collection");
                }

                // Get the current quotas
                var quotas = textElement == null ? (binaryElement).ReaderQuotas : textElement.ReaderQuotas;

                // Set the max values
                quotas.MaxStringContentLength = 104857600; // 100 megabytes
                // 104857600 is 100 * 1024 * 1024 bytes. MaxArrayLength bounds byte arrays such as
                // attachment contents, and MaxStringContentLength bounds single string values such
                // as message bodies.
                quotas.MaxArrayLength = 104857600; // 100 megabytes

                // Get the binding element for the binding's transport e.g. httpTransportBindingElement
                var transportElement =
                    (binding as CustomBinding).Elements.OfType<TransportBindingElement>().FirstOrDefault();

                // Check if transport binding is not found
                if (transportElement == null)
                {
                    // Without a transport element there is no MaxReceivedMessageSize to raise, so
                    // a binding with no transport is rejected the same way.
                    throw new InvalidOperationException(
                        "No transport was found on the custom bindings binding element collection");
                }

                // Set the byte file size for the transport
                transportElement.MaxReceivedMessageSize = 104857600; // 100 megabytes
            }
            else
            {
                // Any binding that is not a CustomBinding is refused, since its encoding and
                // transport elements cannot be reached and resized this way.
                throw new InvalidOperationException("Expected: CustomBinding");
            }

            // Return Binding
            return binding;
        }

        #endregion

        #region ICommunicationManager Methods

        /// <summary>
        ///     Returns a list of Communication objects for the patient account
        /// </summary>
        /// <param name="accountId"></param>
        /// <param name="personId"></param>
        /// <returns></returns>
        public Inbox[] GetInbox(Guid accountId, Guid personId)
        {
            // The operation name comes from reflection, so renaming this method changes the remote
            // operation it calls. The explicit implementations below pass fixed strings, which is
            // why they can be renamed freely.
            return Invoke<Inbox[]>(MethodBase.GetCurrentMethod().Name, accountId, personId);
        }

        /// <summary>
        ///     Returns a list of Communication objects for the patient account
        /// </summary>
        /// <param name="accountId"></param>
        /// <param name="personIds"></param>
        /// <returns></returns>
        public Inbox[] GetInboxForAll(Guid accountId, Guid[] personIds)
        {
            // The name of the running method is sent as the operation name, so this method's name
            // has to match the service operation.
            return Invoke<Inbox[]>(MethodBase.GetCurrentMethod().Name, accountId, personIds);
        }

        /// <summary>
        ///     Returns the unread mail counts for the patient account
        /// </summary>
        /// <param name="accountId"></param>
        /// <param name="personIds"></param>
        /// <returns></returns>
        public MailCount[] GetInboxUnReadCount(Guid accountId, Guid[] personIds)
        {
            // The name of the running method is sent as the operation name; one count is returned
            // per entry in the result array.
            return Invoke<MailCount[]>(MethodBase.GetCurrentMethod().Name, accountId, personIds);
        }

        /// <summary>
        ///     Returns a list of Communication objects for the patient account
        /// </summary>
        /// <param name="accountId">Gets Inbox data based on AccountSeqId and practiceId</param>
        /// <param name="practiceId"></param>
        /// <param name="personId"></param>
        /// <returns></returns>
        Inbox[] ICommunicationManager.GetInboxData(Guid accountId, Guid personId, Guid practiceId)
        {
            // The arguments go out in the order given: account, person, practice. Invoke is called
            // by position, so this order must match the service operation's parameter order.
            return Invoke<Inbox[]>("GetInboxData", accountId, personId, practiceId);
        }

        /// <summary>
        ///     Returns a list of Communication objects for the patient account
        /// </summary>
        /// <param name="accountId">Gets Inbox data based on AccountSeqId and practiceId for a particular communication type</param>
        /// <param name="practiceId"></param>
        /// <param name="personId"></param>
        /// <returns></returns>
        Inbox[] ICommunicationManager.GetInboxDataForType(Guid accountId, Guid personId,Guid practiceId, int commType)
        {
            // commType is passed through unchanged as an int, so any check on its range is left to
            // the service.
            return Invoke<Inbox[]>("GetInboxDataForType", accountId, personId ,practiceId, commType);
        }

        /// <summary>
        ///     Returns a list of Communication Details for the patient account mentioned
        /// </summary>
        /// <param name="communicationId">Communication Id for patient account</param>
        /// <param name="recipientId">Recipient Id</param>
        /// <returns></returns>
        CommunicationDetail ICommunicationManager.GetCommunicationDetailMessage(Guid communicationId, Guid recipientId)
        {
            return Invoke<CommunicationDetail>("GetCommunicationDetailMessage", communicationId, recipientId);
        }

        /// <summary>
        /// Gets the document files associated with the communications Work Class
        /// </summary>
        /// <param name="communicationId">Communication ID</param>
        /// <returns>Document objects</returns>
        Document ICommunicationManager.GetCommunicationDetailDocument(Guid communicationId)
        {
            return Invoke<Document>("GetCommunicationDetailDocument", communicationId);
        }

        /// <summary>
        /// Gets the document files Data associated with the communications Work Class
        /// </summary>
        /// <param name="communicationId">Communication ID</param>
        /// <returns>Document objects</returns>
        Document ICommunicationManager.GetCommunicationDetailDocumentFileData(Guid communicationId)
        {
            return Invoke<Document>("GetCommunicationDetailDocumentFileData", communicationId);
        }

        /// <summary>
        ///     Deletes the CommunicationPatientXRef specified.
        /// </summary>
        /// <param name="updateCommunication">CommunicationPatientXRef object containing primary key(s)</param>
        /// <returns>bool value</returns>
        bool ICommunicationManager.DeleteInboxData(CommunicationPatientXRef updateCommunication)
        {
            // The whole cross-reference object is sent, so its key fields decide which record is
            // deleted.
            return Invoke<bool>("DeleteInboxData", updateCommunication);
        }

        /// <summary>
        ///     Marks the CommunicationPatientXRef specified to Read or Unread.
        /// </summary>
        /// <param name="updateCommunication">CommunicationPatientXRef object containing primary key(s)</param>
        /// <returns>bool value</returns>
        bool ICommunicationManager.MarkAsReadUnread(CommunicationPatientXRef updateCommunication)
        {
            // The read or unread state sent to the service is whatever the passed object carries;
            // this method does not pick one.
            return Invoke<bool>("MarkAsReadUnread", updateCommunication);
        }

        /// <summary>
        ///     Returns a list of Communication Outbox objects for the patient account
        /// </summary>
        /// <param name="accountId">Gets Inbox data based on AccountSeqId and practiceId</param>
        /// <param name="proxyId"></param>
        /// <param name="practiceId"></param>
        /// <param name="personId"></param>
        /// <returns></returns>
        Outbox[] ICommunicationManager.GetSentItemData(Guid accountId, Guid proxyId, Guid personId, Guid practiceId)
        {
            // The argument order is account, proxy, person, practice. This differs from the
            // parameter order of GetInboxData, so it is easy to get wrong when editing.
            return Invoke<Outbox[]>("GetSentItemData", accountId, proxyId, personId, practiceId);
        }

        /// <summary>
        ///     Returns a list of Communication Outbox objects for the patient account
        /// </summary>
        /// <param name="accountId">Gets Communication Outbox data based on AccountSeqId and practiceId</param>
        /// <param name="proxyId"></param>
        /// <param name="personId"></param>
        /// <returns></returns>
        Outbox[] ICommunicationManager.GetSentItems(Guid accountId, Guid proxyId, Guid personId)
        {
            return Invoke<Outbox[]>("GetSentItems", accountId, proxyId, personId);
        }

        /// <summary>
        ///     Returns a list of Communication Outbox objects for the patient account
        /// </summary>
        /// <param name="accountId">Gets Communication Outbox data based on AccountSeqId and practiceId</param>
        /// <param name="personIds"></param>
        /// <returns></returns>
        Outbox[] ICommunicationManager.GetSentItemsForAll(Guid accountId, Guid[] personIds)
        {
            return Invoke<Outbox[]>("GetSentItemsForAll", accountId, personIds);
        }

        /// <summary>
        ///     Returns a list of Communication Outbox objects for the patient account
        /// </summary>
        /// <param name="accountId">Gets Communication Outbox data based on AccountSeqId and practiceId</param>
        /// <param name="practiceId"></param>
        /// <param name="proxyId"></param>
        /// <param name="personId"></param>
        /// <param name="commType">Filters for a particular communication type</param>
        /// <returns></returns>
        Outbox[] ICommunicationManager.GetSentItemDataForType(Guid accountId, Guid proxyId, Guid personId, Guid practiceId, int commType)
        {
            // commType comes last, after the four ids, in the same order as the other sent-item
            // calls.
            return Invoke<Outbox[]>("GetSentItemDataForType", accountId, proxyId, personId, practiceId, commType);
        }

        #endregion

        /// <summary>
        ///     Sends an email
        /// </summary>
        /// <param name="composeEmail">email to be sent</param>
        /// <returns>bool - true or false</returns>
        bool ICommunicationManager.SendEmail(ComposeEmail composeEmail)
        {
            // The bool returned is the service's result, passed back unchanged.
            return Invoke<bool>("SendEmail", composeEmail);
        }

        /// <summary>
        /// method to determine if a given communication attachment is valid (is not Demo data and the patient has access to the file)
        /// </summary>
        /// <param name="communicationMessageId"></param>
        /// <returns></returns>
        bool ICommunicationManager.ValidateCommunicationMessage(Guid communicationMessageId)
        {
            return Invoke<bool>("ValidateCommunicationMessage", communicationMessageId);
        }

        /// <summary>
        ///  Gets the new messages for the patient
        /// </summary>
        /// <param name="accountId"></param>
        /// <param name="personIds"></param>
        /// <param name="practiceIds"></param>
        /// <returns></returns>
        Inbox[] ICommunicationManager.GetDashboardNotificationWebsite(Guid accountId, string personIds, string practiceIds)
        {
            // personIds and practiceIds are passed on as single strings, not arrays, so any
            // splitting or parsing is done by the service.
            return Invoke<Inbox[]>("GetDashboardNotificationWebsite", accountId, personIds, practiceIds);
        }

        /// <summary>
        /// This is the only operation in this class marked with OperationContract. The call still
        /// goes through Invoke by name, like every other operation here.
        /// </summary>
        [System.ServiceModel.OperationContract]
        bool ICommunicationManager.SendEmailWithMultipleRecipients(ComposeMultipleEmail composeEmail)
        {
            return Invoke<bool>("SendEmailWithMultipleRecipients", composeEmail);
        }

        /// <summary>
        ///     Returns a list of Communications for a pracitce
        /// </summary>
        /// <param name="practiceId">practice id.</param>
        /// <param name="dateFrom">date from.</param>
        /// <param name="dateTo">DAte to.</param>
        /// <param name="onlyUnreadMessages">flag to return only unread messages.</param>
        /// <returns>array of Communications.</returns>
        Inbox[] ICommunicationManager.GetPracticeCommunications(Guid practiceId, DateTime dateFrom, DateTime dateTo, bool onlyUnreadMessages)
        {
            // dateFrom and dateTo are sent as given; their time zone and whether the range
            // includes its ends are settled by the service.
            return Invoke<Inbox[]>("GetPracticeCommunications", practiceId, dateFrom, dateTo, onlyUnreadMessages);
        }

        /// <summary>
        ///     Returns a list of communications for all the practices.
        /// </summary>
        /// <param name="siteId"></param>
        /// <param name="dateFrom">start date of date range</param>
        /// <param name="dateTo">end date of date range</param>
        /// <param name="onlyUnreadMessages">flag to return only unread messages</param>
        /// <returns></returns>
        Inbox[] ICommunicationManager.GetCommunicationsForAllPractices(Guid siteId, DateTime dateFrom, DateTime dateTo, bool onlyUnreadMessages)
        {
            // This is scoped by site rather than by practice, so one call can return messages
            // across many practices. It relies on the raised size limits in CreateBinding.
            return Invoke<Inbox[]>("GetCommunicationsForAllPractices", siteId, dateFrom, dateTo, onlyUnreadMessages);
        }

        RoutingPreference ICommunicationManager.FetchRoutingPreference(Guid personId, Guid practiceId)
        {
            // A personId and practiceId pair selects one routing preference. What comes back when
            // none exists depends on the service.
            return Invoke<RoutingPreference>("FetchRoutingPreference", personId, practiceId);
        }
    }
}
