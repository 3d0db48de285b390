/*
 * Sends on-hold or committed queue messages back to the holding tank under the person id from
 * their original IREM. Revert(list) keeps ON_HOLD and COMMITTED messages and asks RevertInput once
 * for the whole batch, passing the count. Unless the answer is Cancel, it reverts each message
 * alone. Each revert reloads the row, passes it through the message updater, reads the person id
 * from the original IREM demographics, updates the row with that id and the current user, and
 * records a Revert audit entry.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class RevertBusinessLogic : IRevertBusinessLogic
    {
        #region Constructors
        /// <summary>
        /// Every dependency is required; a null one throws ArgumentNullException before any
        /// property is set.
        /// </summary>
        public RevertBusinessLogic(
            ICoreLogger logger,
            IIntrfQueueRepository repository,
            IMessageUpdater messageUpdater,
            IRevertInput revertInput,
            IAuditor auditor,
            IUser user)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }
            if (repository == null)
            {
                throw new ArgumentNullException("IntrfQueueRepository");
            }

            if (auditor == null)
            {
                throw new ArgumentNullException("Auditor");
            }
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }
            if (revertInput == null)
            {
                throw new ArgumentNullException("RevertInput");
            }
            if (messageUpdater == null)
            {
                throw new ArgumentNullException("MessageUpdater");
            }

            Logger = logger;
            Repository = repository;
            Auditor = auditor;
            User = user;
            RevertInput = revertInput;
            MessageUpdater = messageUpdater;
        }
        #endregion

        #region Properties
        private ICoreLogger Logger { get; set; }
        private IIntrfQueueRepository Repository { get; set; }
        private IAuditor Auditor { get; set; }
        private IUser User { get; set; }
        private IRevertInput RevertInput { get; set; }
        private IMessageUpdater MessageUpdater { get; set; }
        #endregion

        #region Public Interface
        public void Revert(List<IMessage> messages)
        {
            List<IMessage> validMessages = GetRevertableMessages(messages);
            // An empty selection returns before the prompt, so the user is never asked about zero
            // messages.
            if (validMessages.Count == 0)
            {
                //don't do anything
                return;
            }
            // The prompt gets the number of revertable messages, not of all selected ones; a
            // cancel is logged and nothing changes.
            if (RevertInput.GetInput(validMessages.Count) == RevertAction.Cancel)
            {
                //don't do anthing
                Logger.Info("RevertBusinessLogic: Revert Cancelled");
                return;
            }

            foreach (IMessage message in validMessages)
            {
                Revert(message);
            }
        }

        public List<IMessage> GetRevertableMessages(List<IMessage> messageList)
        {
            List<IMessage> validMessages = new List<IMessage>();
            foreach (IMessage message in messageList)
            {
                if (message.State == QueueEntryState.State.ON_HOLD ||
                    message.State == QueueEntryState.State.COMMITTED)
                {
                    validMessages.Add(message);
                }
            }
            return validMessages;


        }
        #endregion

        #region Private
        private void Revert(IMessage currentMessage)
        {
            // Failures are logged per message and swallowed, so the remaining messages still
            // revert and the caller is not told which ones failed.
            try
            {
                IMessage newMesssage = GetMessageFromDatabase(currentMessage);

                MessageUpdater.UpdateMessage(newMesssage);

                // The id is read from OriginalIREM, not ModifiedIREM, so the person id written is
                // the one in the original demographics.
                string revertId = GetOriginalPersonId(newMesssage);

                UpdateRepository(newMesssage, revertId);
                AuditChange(newMesssage);
            }
            catch (Exception ex)
            {
                Logger.Error("RevertBusinessLogic.Revert threw exception: " + ex);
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


        private string GetOriginalPersonId(IMessage message)
        { 
            IRemReader reader = new IRemReader(message.OriginalIREM);
            return reader.Demographics.PersonId;
        }

        private void UpdateRepository(IMessage message, string personId)
        {

            // A false result throws, so rows that did not update get no audit entry.
            bool updateResult = Repository.UpdateRowAsHoldingTank(
                message.QueueId,
                personId,
                Convert.ToInt32(User.UserId));

            if (!updateResult )
            {
                throw new Exception("Unabled to Update the Database");
            }
        }

        private void AuditChange(IMessage message)
        {
            // QueueId must be Guid text. PersonId here comes from the row as loaded before the
            // update, not from the reverted id.
            AuditEntry auditEntry = new AuditEntry
            {
                QueueId = new Guid(message.QueueId),
                MatchType = "Revert",
                MessageType = message.Type,
                HoldingTankReason = message.Comments,
                PersonId = message.PersonId,
                DataTrail = new List<ValueChange>()
            };

            Auditor.Revert(auditEntry);
        }

        #endregion



    }
}
