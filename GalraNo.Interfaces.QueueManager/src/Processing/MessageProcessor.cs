/*
 * Reprocesses one queued message, found by queue id, and reports Success, Hold or Skipped. The row
 * is loaded, run through the updater, and skipped unless it is ReadyForProcessing. Otherwise it is
 * preprocessed and handed to a holding tank agent, which is expected to set its state. After that,
 * the patient cross-reference is updated (only for processed rows), the state and comments are
 * written back, an audit entry is committed, and the final state is mapped to a result. Any
 * exception is logged and reported as Hold, and the steps after the failing one do not run.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.Common;


namespace GalraNo.Interfaces.QueueManager.Processing
{
    public class MessageProcessor : IMessageProcessor
    {
        public MessageProcessor(ICoreLogger logger, IIntrfQueueRepository repository, IMessageUpdater messageUpdater, 
            IMessagePreProcessor preProcessor, IHoldingTankAgentFactory agentFactory, IPatientXRefUpdater patientXRefUpdater, IUser user, IAuditor auditor)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }
            if (repository == null)
            {
                throw new ArgumentNullException("IntrfRepository");
            }
            if (messageUpdater == null)
            {
                throw new ArgumentNullException("MessageUpdater");
            }
            if (preProcessor == null)
            {
                throw new ArgumentNullException("MessagePreProcessor");
            }
            if (agentFactory == null)
            {
                throw new ArgumentNullException("HoldingTankAgentFactory");
            }
            if (patientXRefUpdater == null)
            {
                throw new ArgumentNullException("PatientXRefUpdater");
            }
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }
            if (auditor == null)
            {
                throw new ArgumentNullException("Auditor");
            }
            this.Logger = logger;
            this.Repository = repository;
            this.MessageUpdater = messageUpdater;
            this.PreProcessor = preProcessor;
            this.AgentFactory = agentFactory;
            this.PatientXRefUpdater = patientXRefUpdater;
            this.User = user;
            this.Auditor = auditor;
        }

        private ICoreLogger Logger
        {
            get;
            set;
        }

        private IIntrfQueueRepository Repository
        {
            get;
            set;
        }

        private IMessageUpdater MessageUpdater
        {
            get;
            set;
        }

        private IMessagePreProcessor PreProcessor
        {
            get;
            set;
        }

        private IHoldingTankAgentFactory AgentFactory
        {
            get;
            set;
        }

        private IPatientXRefUpdater PatientXRefUpdater
        {
            get;
            set;
        }

        private IUser User
        {
            get;
            set;
        }

        private IAuditor Auditor
        {
            get;
            set;
        }

        public MessageProcessResult ProcessMessage(string queueId)
        {
            Logger.Trace("MessageProcessor.ProcessMessage called for: " + queueId);

            try
            {
                IMessageRow messageRow = Repository.GetQueueInterfaceRow(queueId);
                // The updater runs before the state check, so the processable test sees the
                // updated row.
                MessageUpdater.UpdateMessage(messageRow);

                // A skipped row returns before any database write or audit.
                if (!MessageIsProcessable(messageRow))
                {
                    return MessageProcessResult.Skipped;
                }

                PreProcessor.PreProcessMessage(messageRow);

                // The agent is expected to set messageRow.State; every step after this one
                // branches on that state.
                ProcessMessage(messageRow);

                // Only rows that ended up QueueProcessed update the cross-reference; held rows do
                // not.
                UpdatePatientXRef(messageRow);

                // Runs for held rows as well, so their state and comments are saved even though
                // the result is Hold.
                UpdateDatabaseRow(messageRow);

                AuditChange(messageRow);

                // Runs after the database write and the audit. If the state is neither processed
                // nor ready, the exception it throws becomes Hold, even though the row and the
                // audit already carry that state.
                return GetMessageProcessResult(messageRow);
            }
            catch (Exception e)
            {
                Logger.Error("MessageProcessor.ProcessMessage threw exception: " + e);
                return MessageProcessResult.Hold;
            }
            finally
            {
                Logger.Trace("MessageProcessor.ProcessMessage exited for: " + queueId);
            }
        }

        private bool MessageIsProcessable(IMessageRow messageRow)
        {
            return messageRow.State == QueueEntryState.State.ReadyForProcessing;
        }

        private void ProcessMessage(IMessageRow messageRow)
        {
            // The using block disposes the agent even when ProcessMessage throws.
            using (IHoldingTankAgent imAgent = AgentFactory.CreateHoldingTankAgent(messageRow))
            {
                imAgent.ProcessMessage(messageRow);
            }
        }

        /// <summary>
        /// Maps QueueProcessed to Success and ReadyForProcessing to Hold. Any other state throws,
        /// and ProcessMessage then turns that into Hold.
        /// </summary>
        private MessageProcessResult GetMessageProcessResult(IMessageRow messageRow)
        {
            if (messageRow.State == QueueEntryState.State.QueueProcessed)
            {
                return MessageProcessResult.Success;
            }
            if (messageRow.State == QueueEntryState.State.ReadyForProcessing)
            {
                return MessageProcessResult.Hold;
            }
            throw new Exception("Message Process resulted in invalid state: " + messageRow.State.ToString());
        }

        private void UpdatePatientXRef(IMessageRow messageRow)
        {
            if (messageRow.State == QueueEntryState.State.QueueProcessed)
            {
                PatientXRefUpdater.UpdatePatientXRef(messageRow);
            }
        }

        private void UpdateDatabaseRow(IMessageRow messageRow)
        {
            // A false return from the repository becomes an exception, so the audit is skipped and
            // the caller gets Hold.
            if (!Repository.UpdateRowAsReprocessed(messageRow.QueueId, messageRow.State, messageRow.Comments, Convert.ToInt32(User.UserId)))
            {
                throw new Exception("Unable to Update Database.");
            }
        }

        private void AuditChange(IMessageRow messageRow)
        {
            // The queue id string is parsed as a Guid, so a badly formed id throws here, after the
            // database row has already been updated. Commits are logged with MatchType "Commit"
            // and an empty DataTrail.
            Auditor.Commit(new AuditEntry { QueueId = new Guid(messageRow.QueueId), PersonId = messageRow.PersonId, MatchType = "Commit", MessageType = messageRow.Type, 
                HoldingTankReason = messageRow.Comments, DataTrail = new List<Contracts.Audit.ValueChange>() });
        }
    }
}
