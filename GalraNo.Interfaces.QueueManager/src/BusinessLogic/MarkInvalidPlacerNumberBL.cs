/*
 * Re-marks lab messages waiting in the holding tank whose modified IREM carries an original placer
 * order number. MarkInvalidPlacerNumbers keeps only lab-type messages in the HOLDING_TANK state
 * and handles each one alone. For each, it reloads the row by queue id, passes it to the message
 * updater, and checks its first lab order. A match is written back as holding-tank-modified and
 * then audited.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.IREM;

namespace GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class MarkInvalidPlacerNumberBL : IMarkInvalidPlacerNumberBL
    {
        #region Constructors
        /// <summary>
        /// All five collaborators are required; a null one throws ArgumentNullException before any
        /// property is set.
        /// </summary>
        public MarkInvalidPlacerNumberBL(
            ICoreLogger logger,
            IIntrfQueueRepository repository,
            IMessageUpdater messageUpdater,
            IAuditor auditor,
            IUser user)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }
            if (repository == null)
            {
                throw new ArgumentNullException("IntrRepository");
            }
            if (messageUpdater == null)
            {
                throw new ArgumentNullException("MessageUpdater");
            }
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }

            if (auditor == null)
            {
                throw new ArgumentNullException("Auditor");
            }


            Logger = logger;
            Repository = repository;
            MessageUpdater = messageUpdater;
            User = user;
            Auditor = auditor;
        }
        #endregion

        #region Properties
        private ICoreLogger Logger { get; set; }
        private IIntrfQueueRepository Repository { get; set; }
        private IMessageUpdater MessageUpdater { get; set; }
        private IUser User { get; set; }
        private IAuditor Auditor { get; set; }
        #endregion

        #region Public Interface
        /// <summary>
        /// Messages of other types or states are skipped silently, and an empty list does nothing.
        /// </summary>
        public void MarkInvalidPlacerNumbers(List<IMessage> messageList)
        {
            List<IMessage> validMessages = GetHoldingTankLabMessages(messageList);
            foreach (IMessage message in validMessages)
            {
                MarkInvalidPlacerNumber(message);
            }

        }
        #endregion

        #region Private
        private List<IMessage> GetHoldingTankLabMessages(List<IMessage> messageList)
        {
            List<IMessage> validMessages = new List<IMessage>();
            foreach (IMessage message in messageList)
            {
                if (MessageTypeHelper.IsLabType(message.Type) && message.State == QueueEntryState.State.HOLDING_TANK)
                {
                    validMessages.Add(message);
                }
            }
            return validMessages;
        }
        private void MarkInvalidPlacerNumber(IMessage currentMessage)
        {
            // Exceptions for one message are logged and swallowed, so the loop continues with the
            // next message and the caller gets no failure signal.
            try
            {
                // The passed message only supplies the queue id; all later steps work on the
                // stored row, and a missing row throws into the catch below.
                IMessage newMesssage = GetMessageFromDatabase(currentMessage);

                MessageUpdater.UpdateMessage(newMesssage);

                if (!HasInvalidPlacerNumber(newMesssage))
                {
                    //don't do anything, this mess doesn't 
                    //have an invalid placer number
                    return;
                }

                // UpdateRepository throws when the repository reports false, so AuditChange runs
                // only after a successful update.
                UpdateRepository(newMesssage);
                AuditChange(newMesssage);
            }
            catch (Exception ex)
            {
                Logger.Error("MarkInvalidPlacerNumberBL.MarkInvalidPlacerNumber threw exception: " + ex);
            }
        }

        private IMessage GetMessageFromDatabase(IMessage message)
        {
            IMessageRow messageRow = Repository.GetQueueInterfaceRow(message.QueueId);
            if (messageRow == null)
            {
                throw new Exception("No database row found for Id: " + message.QueueId);
            }

            return messageRow;
        }

        /// <summary>
        /// True only when ModifiedIREM has at least one lab order and the first has a non-empty
        /// original placer order number; later lab orders are never checked.
        /// </summary>
        public bool HasInvalidPlacerNumber(IMessage message)
        {
            IRemReader reader = new IRemReader(message.ModifiedIREM);
            return (reader.LabOrders.Count > 0) && (!string.IsNullOrEmpty(reader.LabOrders[0].OriginalPlacerOrderNumber));
        }

        private void UpdateRepository(IMessage message)
        {
            // The user id goes through Convert.ToInt32; a value that cannot convert throws, and
            // the caller logs it.
            bool updateResult = Repository.UpdateRowAsHoldingTankModified(message.QueueId, message.ModifiedIREM, Convert.ToInt32(User.UserId));
            if (!updateResult)
            {
                throw new Exception("Unable to Update Database Row");
            }
        }

        private void AuditChange(IMessage message)
        {

            // QueueId must be Guid text or this throws; because auditing runs after the update,
            // such a failure is logged with the row already changed. The data trail is left empty.
            var auditEntry = new AuditEntry
            {
                QueueId = new Guid(message.QueueId),
                MatchType = "InvalidPlacer",
                MessageType = message.Type,
                HoldingTankReason = message.Comments,
                PersonId = message.PersonId,
                DataTrail = new List<ValueChange>()
            };
            Auditor.Match(auditEntry);
        }

        #endregion



    }
}
