/*
 * Automatically matches lab messages to the patient, provider and location of the lab order they
 * name. AutoMatch keeps only lab-type messages. For each one it reloads the row from the
 * repository, refreshes it through the message updater and reads the first lab order from the
 * original IREM. It then asks the lab-results auto matcher for a match. When a match level comes
 * back, it edits the modified IREM, sets the person, stores the row as holding-tank modified,
 * audits the change and records the queue id with its match level. ChangeIREM must run before
 * AuditChange, because the audit reads the editor's DataTrail.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.LabResults;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class AutoMatchBL : IAutoMatchBL
    {
        /// <summary>
        /// Both lists are rebuilt at the start of every AutoMatch call and filled while that call
        /// runs, so no results carry over from an earlier call.
        /// </summary>
        private List<IMessage> messages;
        private List<AutoMatchID> autoMatches;

        /// <summary>
        /// Every dependency is required; a null argument throws ArgumentNullException carrying the
        /// dependency's name.
        /// </summary>
        public AutoMatchBL(
            ICoreLogger logger,
            IMessageUpdater messageUpdater,
            IIntrfQueueRepository intrfRepository,
            ILabRepository labRepository,
            IAuditor auditor,
            IUser user,
            ILabResultsAutoMatcher autoMatcher)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }

            if (messageUpdater == null)
            {
                throw new ArgumentNullException("MessageUpdater");
            }

            if (intrfRepository == null)
            {
                throw new ArgumentNullException("IntrfQueueRepository");
            }

            if (labRepository == null)
            {
                throw new ArgumentNullException("LabRepository");
            }

            if (auditor == null)
            {
                throw new ArgumentNullException("Auditor");
            }

            if (user == null)
            {
                throw new ArgumentNullException("User");
            }

            if (autoMatcher == null)
            {
                throw new ArgumentNullException("LabResultsAutoMatcher");
            }

            Logger = logger;
            MessageUpdater = messageUpdater;
            IntrfRepository = intrfRepository;
            LabRepository = labRepository;
            User = user;
            Auditor = auditor;
            AutoMatcher = autoMatcher;
        }

        private ICoreLogger Logger { get; set; }

        private IMessageUpdater MessageUpdater { get; set; }

        private IIntrfQueueRepository IntrfRepository { get; set; }

        private ILabRepository LabRepository { get; set; }

        /// <summary>
        /// Not injected: ChangeIREM creates a new editor for each matched message, and AuditChange
        /// later reads its DataTrail for that same message.
        /// </summary>
        private IIRemEditorBL IRemEditor { get; set; }

        private IUser User { get; set; }

        private IAuditor Auditor { get; set; }

        private ILabResultsAutoMatcher AutoMatcher { get; set; }

        /// <summary>
        /// The result lists only messages that were matched and saved without error, so non-lab,
        /// unmatched and failing messages are simply absent; an empty input gives an empty list.
        /// </summary>
        public List<AutoMatchID> AutoMatch(List<IMessage> messageList)
        {
            autoMatches = new List<AutoMatchID>();

            messages = GetValidMessageList(messageList);

            foreach (IMessage message in messages)
            {
                AutoMatchMessage(message);
            }

            return autoMatches;
        }

        /// <summary>
        /// Keeps lab-type messages in their original order and drops all others; a null list throws
        /// when the foreach starts.
        /// </summary>
        public List<IMessage> GetValidMessageList(List<IMessage> messages)
        {
            List<IMessage> validList = new List<IMessage>();

            foreach (IMessage message in messages)
            {
                if (MessageTypeHelper.IsLabType(message.Type))
                {
                    validList.Add(message);
                }
            }

            return validList;
        }

        private void AutoMatchMessage(IMessage message)
        {
            try
            {
                // Swaps the caller's message for the stored row, so matching works on the
                // repository's current data; a missing row throws and is logged below.
                message = GetMessageFromDatabase(message);

                MessageUpdater.UpdateMessage(message);

                // The order is looked up from the original IREM, while ChangeIREM edits the
                // modified IREM. Only the first lab order is used, and a message with no lab
                // orders throws and is logged.
                IRemReader reader = new IRemReader(message.OriginalIREM);

                AutoMatchResult autoMatchResult = AutoMatcher.AutoMatch(reader.LabOrders[0].OrderNumber, reader.Demographics);

                // An empty match level means no match was found, so the message is left as it was
                // and is not reported.
                if (autoMatchResult.MatchLevel == string.Empty)
                {
                    return;
                }

                Provider provider = LabRepository.GetProviderForLabOrderNumber(reader.LabOrders[0].OrderNumber);
                // LabIndex is set to 0, the same index as the order used for these lookups.
                provider.LabIndex = 0;

                string locationId = LabRepository.GetLocationIdForLabOrderNumber(reader.LabOrders[0].OrderNumber);

                // This order is required. The IREM edit creates the editor whose DataTrail the
                // audit reads, and a failed repository update throws before any audit or recorded
                // match.
                ChangeIREM(message, autoMatchResult.OrderPatient, provider, locationId);

                ChangeMessage(message, autoMatchResult.OrderPatient);

                UpdateRepository(message);

                AuditChange(message);

                // Reached only after every step above succeeded for this message.
                autoMatches.Add(new AutoMatchID() {AutoMatchLevel = autoMatchResult.MatchLevel, QueueId = message.QueueId});
            }
            catch (Exception ex)
            {
                // The exception is logged and swallowed, so the loop goes on with the next
                // message; steps already done for this message are not undone here.
                Logger.Error("AutoMatchBL.AutoMatch threw exception: " + ex);
            }
        }

        private IMessage GetMessageFromDatabase(IMessage message)
        {
            IMessageRow row = IntrfRepository.GetQueueInterfaceRow(message.QueueId);

            if (row == null)
            {
                throw new Exception("No database row found for Id: " + message.QueueId);
            }

            return row;
        }

        private void ChangeIREM(IMessage message, Demographics orderPatient, Provider orderProvider, string orderLocationId)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            IRemEditor.LabAutoMatch(orderPatient, orderProvider, orderLocationId);

            message.ModifiedIREM = IRemEditor.IRem;
        }

        private void ChangeMessage(IMessage message, Demographics newPerson)
        {
            // new Guid throws FormatException when PersonId is not in a GUID format, and
            // AutoMatchMessage catches that.
            message.PersonId = new Guid(newPerson.PersonId);
        }

        private void UpdateRepository(IMessage message)
        {
            // A false return from the repository becomes an exception, so the caller skips the
            // audit and does not record the match.
            if (!IntrfRepository.UpdateRowAsHoldingTankModified(message.QueueId, message.ModifiedIREM, message.PersonId, Convert.ToInt32(User.UserId)))
            {
                throw new Exception("Unable to Update Database Row");
            }
        }

        private void AuditChange(IMessage message)
        {
            // QueueId must parse as a Guid. DataTrail comes from the editor that ChangeIREM
            // created for this same message.
            Auditor.Match(new AuditEntry()
                          {
                              QueueId = new Guid(message.QueueId),
                              MatchType = MatchType.AutoMatch.ToString(),
                              MessageType = message.Type,
                              HoldingTankReason = message.Comments,
                              PersonId = message.PersonId,
                              DataTrail = IRemEditor.DataTrail
                          });
        }
    }
}
