/*
 * Carries out deletions for messages the user marked ManuallyResolvedByDelete. Each such message's
 * queue row is marked deleted under the user's id, then a Delete audit entry is written, and the
 * result counts the messages that got through both steps. A failure on one message is logged and
 * the loop moves on to the next, so one bad row does not stop the rest.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class CommitDeleteBusinessLogic : ICommitDeleteBusinessLogic
    {
        public CommitDeleteBusinessLogic(ICoreLogger logger, IIntrfQueueRepository repository, IAuditor auditor, IUser user)
        {
            if (logger == null)
                throw new ArgumentNullException("Logger");

            if (repository == null)
                throw new ArgumentNullException("Repository");

            if (auditor == null)
                throw new ArgumentNullException("Auditor");

            if (user == null)
                throw new ArgumentNullException("User");

            Logger = logger;
            Repository = repository;
            Auditor = auditor;
            User = user;
        }

        private IIntrfQueueRepository Repository { get; set; }
        /// <summary>
        /// Reset to zero at the start of each public Delete call, and raised once for each message
        /// that is both updated and audited.
        /// </summary>
        private int DeleteCount { get; set; }
        private ICoreLogger Logger { get; set; }
        private IUser User { get; set; }
        private IAuditor Auditor { get; set; }

        public CommitDeleteResult Delete(List<IMessage> messageList)
        {
            DeleteCount = 0;
            List<IMessage> validMessages = GetValidMessages(messageList);
            foreach (IMessage message in validMessages)
            {
                Delete(message);
            }
            return new CommitDeleteResult { DeletedCount = DeleteCount };
        }

        private List<IMessage> GetValidMessages(List<IMessage> messageList)
        {
            var validMessages = new List<IMessage>();

            foreach (IMessage message in messageList)
            {
                // Messages in any other state are skipped and not counted.
                if (message.State == QueueEntryState.State.ManuallyResolvedByDelete)
                {
                    validMessages.Add(message);
                }
            }

            return validMessages;
        }

        private void Delete(IMessage message)
        {
            try
            {
                // The update comes before the audit, so a failed update writes no audit entry and
                // leaves the count unchanged. A failed audit after a successful update also leaves
                // the count unchanged.
                UpdateDatabase(message);
                AuditChange(message);
                DeleteCount++;
            }
            catch (Exception ex)
            {
                Logger.Error("CommitDeleteBusinessLogic.Delete threw exception: " + ex);
            }
        }

        private void UpdateDatabase(IMessage message)
        {
            // User.UserId is converted to int here, so a non-numeric id throws, and the caller
            // logs that as a failed delete.
            if (!Repository.UpdateRowAsDeleted(message.QueueId, Convert.ToInt32(User.UserId)))
            {
                throw new Exception("Error updating Database");
            }
        }

        private void AuditChange(IMessage message)
        {
            Auditor.Delete(new AuditEntry()
                {
                    QueueId = new Guid(message.QueueId),
                    MatchType = "Delete",
                    MessageType = message.Type,
                    HoldingTankReason = message.Comments,
                    PersonId = message.PersonId,
                    DataTrail = new List<ValueChange>()
                });
        }
    }
}
