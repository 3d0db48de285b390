using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using MatchChangeResult = GalraNo.Interfaces.QueueManager.Contracts.Matching.MatchChangeResult;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    /// <summary>
    /// Template for batch matching: subclasses supply the input, the IREM edit and an optional type
    /// filter, and this class runs fetch, update, save and audit per message.
    /// </summary>
    public abstract class BaseMatchBL
    {
        protected MatchType matchType;

        public BaseMatchBL(ICoreLogger logger, IIntrfQueueRepository repository, IMessageUpdater updater, IAuditor auditor, IUser user)
        {
            if (logger == null) throw new ArgumentNullException("Logger");
            if (repository == null) throw new ArgumentNullException("IntrfQueueRepository");
            if (updater == null) throw new ArgumentNullException("MessageUpdater");
            if (auditor == null) throw new ArgumentNullException("Auditor");
            if (user == null) throw new ArgumentNullException("User");

            Logger = logger;
            Repository = repository;
            Updater = updater;
            Auditor = auditor;
            User = user;
        }

        public ICoreLogger Logger { get; set; }
        public IIntrfQueueRepository Repository { get; set; }
        public IMessageUpdater Updater { get; set; }
        protected IIRemEditorBL IRemEditor { get; set; }
		public IAuditor Auditor { get; set; }
        public IUser User { get; set; }

        /// <summary>
        /// 1. Creates Input
        /// 2. If we recieve Matched
        ///    Broadcast to lacollection of queuIds
        ///    Matches Message (Edits IREM, Updates Database, Audits change)
        /// 3. If we dont recieve Matched return error to user
        /// </summary>
        public virtual MatchChangeResult Match(List<string> queueIdList)
        {
            Logger.Trace("BaseMatchBL.Match called");
            try
            {
                var result = SetInputAndReturnResult();
                // The input is gathered once for the whole batch; if it is not Matched, no message
                // is touched.
                if (result.Type != MatchInputType.Matched)
                {
                    Logger.Info("BaseMatchBL.Match InputResult was " + result.ToString());
                    return ChangeResultHelper.CreateFromErrorInputResult(result);
                }                    

                var changeResults = new List<MatchChangeResult>();

                // Each id is matched on its own, so one failure becomes an Error entry and the
                // remaining ids still run.
                foreach (var queueId in queueIdList)
                {
                    changeResults.Add(Match(queueId));
                }

                return ChangeResultHelper.CreateFromList(changeResults);
            }
            catch (Exception e)
            {
                return new MatchChangeResult
                {
                    Status = Contracts.Matching.MatchChangeStatus.Error,
                    Error = e.ToString()
                };
            }
            finally
            {
                Logger.Trace("BaseMatchBL.Match exited");
            }
        }

        /// <summary>
        /// Matches A Message with data from the MatchInput and writes its modified IREM to database
        ///     Checks to see if we have permission to match this message
        ///     Edits IREM and updates database
        /// </summary>
        private MatchChangeResult Match(string queueId)
        {
            try
            {
                var message = GetMessageFromDatabase(queueId);
                // The message is refreshed before the permission check, so CanMatch sees the
                // updated message.
                Updater.UpdateMessage(message);

                // A message that fails the check is reported as Skipped, not Error, and is neither
                // edited nor audited.
                if (!CanMatch(message))                    
                {
                    return new MatchChangeResult
                    {
                        Status = GalraNo.Interfaces.QueueManager.Contracts.Matching.MatchChangeStatus.Skipped
                    };                    
                }

                // Order matters: ChangeIREM must run first because AuditChange reads
                // IRemEditor.DataTrail, which the subclass sets there.
                ChangeIREM(message);
                UpdateRepository(message);
                AuditChange(message);

                return new MatchChangeResult
                {
                    Status = GalraNo.Interfaces.QueueManager.Contracts.Matching.MatchChangeStatus.Success
                };                
            }
            catch (Exception e)
            {
                return new MatchChangeResult
                {
                    Status = GalraNo.Interfaces.QueueManager.Contracts.Matching.MatchChangeStatus.Error,
                    Error = e.ToString()
                };
            }
        }


        /// <summary>
        /// Returns a BaseMatchInputResult
        /// the result contains the type of BaseInput created and if the type is
        /// matched then in processing can be used
        /// </summary>
        protected abstract BaseMatchInputResult SetInputAndReturnResult();

        /// <summary>
        /// Gets a Message from the QetQueInterfaceRow from the Repository
        /// </summary>
        protected virtual IMessage GetMessageFromDatabase(string queueId)
        {
            var row = Repository.GetQueueInterfaceRow(queueId);
            if (row == null)
                throw new Exception("No database row found for Id: " + queueId);

            return row;
        }

        /// <summary>
        /// Changes a iRem based on the Input from Subclassing
        /// </summary>
        protected abstract void ChangeIREM(IMessage message);
        /// <summary>
        /// Updates a modified Message to the Repository
        /// </summary>
        protected virtual void UpdateRepository(IMessage message)
        {            
            // UserId is converted to an int, so a non-numeric id throws and the message fails
            // before any audit is written.
            if (!Repository.UpdateRowAsHoldingTankModified(message.QueueId, message.ModifiedIREM, Convert.ToInt32(User.UserId)))
            {
                throw new Exception("Unable to Update Database Row");
            }
        }

        /// <summary>
        /// Audits a change to the Database
        /// </summary>
        protected virtual void AuditChange(IMessage message)
        {
            Auditor.Match(new AuditEntry
                              {
                                QueueId = new Guid(message.QueueId),
                                MatchType = matchType.ToString(),
                                MessageType = message.Type,
                                HoldingTankReason = message.Comments,
                                PersonId = message.PersonId,
                                DataTrail = IRemEditor.DataTrail
                              });
        }

        /// <summary>
        /// Default allows every message; subclasses narrow it.
        /// </summary>
        protected virtual bool CanMatch(IMessage message)
        { 
            return true;
        }

    }
}
