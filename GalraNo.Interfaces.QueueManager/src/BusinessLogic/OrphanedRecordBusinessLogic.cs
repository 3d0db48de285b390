/*
 * Claims orphaned queue rows for the current user and releases owned rows back to orphaned status.
 * A claim loads the row by queue id, passes it to the message updater, rewrites the enterprise and
 * practice inside its ModifiedIREM to the user's, then saves the row as owned and audits it.
 * Releasing saves the row as unowned and audits that. Every public method catches exceptions
 * inside a per-record try and returns an Error result instead, so the batch methods keep going
 * past a bad record and collect each error text. Audit failures are only logged and never change a
 * result.
 */
using System;
using System.Collections.Generic;

using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using GalraNo.Core.Logging;

namespace  GalraNo.Interfaces.QueueManager.BusinessLogic
{
	public class OrphanedRecordBusinessLogic : IOrphanedRecordBusinessLogic
	{

		/// <summary>
		/// Every dependency is required; a null one throws ArgumentNullException here, so the
		/// methods below use them without further checks.
		/// </summary>
		public OrphanedRecordBusinessLogic(IUser user, ICoreLogger logger, IIntrfQueueRepository repository, IAuditor auditor, IMessageUpdater messageUpdater, IOrphanConfirmInput proceedInput)
		{
			if (user == null) { throw new ArgumentNullException("User"); }
			if (logger == null) { throw new ArgumentNullException("Logger"); }
			if (repository == null) { throw new ArgumentNullException("IntrfQueueRepository"); }
			if (auditor == null) { throw new ArgumentNullException("Auditor"); }
			if (messageUpdater == null) { throw new ArgumentNullException("MessageUpdater"); }
			if (proceedInput == null) { throw new ArgumentNullException("OrphanConfirmInput"); }
			User = user;
			Logger = logger;
			Repository = repository;
			Auditor = auditor;
			MessageUpdater = messageUpdater;
			ConfirmInput = proceedInput;
		}

		#region Properties

		private IUser User { get; set; }
		private ICoreLogger Logger { get; set; }
		private IIntrfQueueRepository Repository { get; set; }
		private IAuditor Auditor { get; set; }
		private IMessageUpdater MessageUpdater { get; set; }
		private IOrphanConfirmInput ConfirmInput { get; set; }

		#endregion

		/// <summary>
		/// The steps run in this order because ChangeIREM must edit ModifiedIREM before
		/// UpdateRepositoryAndAuditForOrphanClaim writes that same value to the row. Any exception,
		/// including the missing-row one from GetMessageFromDatabase, becomes an Error result
		/// holding e.ToString(). If the repository reports the row was not updated (false), this
		/// still returns Success, just without an audit entry.
		/// </summary>
		public OrphanActionResult ClaimOrphanedRecord(string queueId)
		{
			Logger.Trace("OrphanedRecordBusinessLogic.ClaimOrphanedRecord Called");
			try
			{
				var message = GetMessageFromDatabase(queueId);
				MessageUpdater.UpdateMessage(message);
				ChangeIREM(message);
				UpdateRepositoryAndAuditForOrphanClaim(message);
				return new OrphanActionResult() { Status = OrphanActionResultStatus.Success };
			}
			catch (Exception e)
			{
				return new OrphanActionResult() { Status = OrphanActionResultStatus.Error, Errors = new List<string>() { e.ToString() } };
			}
			finally
			{
				Logger.Trace("OrphanedRecordBusinessLogic.ClaimOrphanedRecord Exited");
			}
		}

	    /// <summary>
	    /// Each id is claimed on its own, and ClaimOrphanedRecord returns its exceptions as
	    /// results, so one failure doesn't stop the rest. The combined status is set to Error when
	    /// at least one claim fails, and each failed claim's error text is appended in list order;
	    /// with no failures, or an empty list, the result is returned as it was constructed.
	    /// Example: ids A, B, C where B has no row give Error with one message naming B.
	    /// </summary>
	    public OrphanActionResult ClaimOrphanedRecords(List<string> queueIds)
	    {
	    	Logger.Trace("OrphanedRecordBusinessLogic.ClaimOrphanedRecords Called");
			var actionResult = new OrphanActionResult();
			OrphanActionResult result;
			foreach (var queueId in queueIds)
            {
                result = ClaimOrphanedRecord(queueId);
				if (result.Status == OrphanActionResultStatus.Error)
				{
					actionResult.Status = OrphanActionResultStatus.Error;
					actionResult.Errors.AddRange(result.Errors);
				}
            }
			Logger.Trace("OrphanedRecordBusinessLogic.ClaimOrphanedRecords Exited");
			return actionResult;
	    }

	    /// <summary>
	    /// The user is asked once for the whole batch, given the message count; Cancel returns
	    /// Cancelled before any row is touched. Otherwise results combine as in
	    /// ClaimOrphanedRecords.
	    /// </summary>
	    public OrphanActionResult OrphanRecords(List<IMessage> messages)
        {
            Logger.Trace("OrphanedRecordBusinessLogic.OrphanRecords Called");
	        if (ConfirmInput.GetInput(messages.Count) == OrphanAction.Cancel)
	        {
	            Logger.Trace("OrphanedRecordBusinessLogic.OrphanRecords Exited");
	            return new OrphanActionResult() {Status = OrphanActionResultStatus.Cancelled};
	        }
			
			var actionResult = new OrphanActionResult();
			OrphanActionResult result;

            foreach (var message in messages)
            {
                result = OrphanRecord(message);
				if (result.Status == OrphanActionResultStatus.Error)
				{
					actionResult.Status = OrphanActionResultStatus.Error;
					actionResult.Errors.AddRange(result.Errors);
				}
            }
			Logger.Trace("OrphanedRecordBusinessLogic.OrphanRecords Exited");
			return actionResult;
        }

        /// <summary>
        /// Orphans one message with no confirmation prompt; OrphanRecords is the entry point that
        /// asks first.
        /// </summary>
        public OrphanActionResult OrphanRecord(IMessage message)
        {
        	Logger.Trace("OrphanedRecordBusinessLogic.OrphanRecord Called");
			try
			{
				UpdateRepositoryAndAuditDisowning(message);
				return new OrphanActionResult(){ Status = OrphanActionResultStatus.Success };
			}
			catch (Exception e)
			{
				return new OrphanActionResult() { Status = OrphanActionResultStatus.Error, Errors = new List<string>() { e.ToString() } };
			}
			finally
			{
				Logger.Trace("OrphanedRecordBusinessLogic.OrphanRecord Exited");
			}
        }

        /// <summary>
        /// A null row means the id matched nothing; throwing here lets ClaimOrphanedRecord report
        /// it as an Error result with the id in the text.
        /// </summary>
        private IMessage GetMessageFromDatabase(string queueId)
        {
            var message = Repository.GetQueueInterfaceRow(queueId);
            if (message == null)
            {
                throw new Exception("No database row found for Id: " + queueId);
            }
            return message;
        }

        /// <summary>
        /// Sets the enterprise and practice in the message's IREM to the current user's and stores
        /// the edited IREM back on the message, which is the value the repository update then
        /// saves.
        /// </summary>
        private void ChangeIREM(IMessage message)
        {
            IRemEditorBL remEditor = new IRemEditorBL(message.ModifiedIREM, Logger);
            remEditor.ChangeEnterprise(User.EnterpriseId);
            remEditor.ChangePractice(User.PracticeId);
            message.ModifiedIREM = remEditor.IRem;
        }

        /// <summary>
        /// The audit entry is written only when the repository reports the row was updated.
        /// </summary>
        private void UpdateRepositoryAndAuditForOrphanClaim(IMessage message)
        {
            // If Convert.ToInt32 can't convert User.UserId it throws, and ClaimOrphanedRecord
            // reports that as an Error result.
            if (Repository.UpdateRowAsOwned(message.QueueId, User.EnterpriseId, User.PracticeId, message.ModifiedIREM, Convert.ToInt32(User.UserId)))
            {
                AuditOrphanClaim(message);
            }
        }

        private void UpdateRepositoryAndAuditDisowning(IMessage message)
        {
            if (Repository.UpdateRowAsUnowned(message.QueueId, Convert.ToInt32(User.UserId)))
            {
                AuditDisowning(message);
            }
        }

        /// <summary>
        /// The data trail records enterprise and practice going from null to the user's values, the
        /// reverse of AuditDisowning.
        /// </summary>
        private void AuditOrphanClaim(IMessage message)
        {
	        var dataTrail = new List<ValueChange>()
	        {
			   new ValueChange(string.Empty, "enterprise_id", null, User.EnterpriseId, "Enterprise ID"),
			   new ValueChange(string.Empty, "practice_id", null, User.PracticeId, "Practice ID")
	        };
            // Audit errors, including a QueueId that isn't a valid Guid string, are caught and
            // logged, so a claim already saved is still reported as Success.
            try
            {
                Auditor.ClaimOrphanedRecord(new AuditEntry
                                                {
													QueueId = new Guid(message.QueueId),
                                                    PersonId = message.PersonId,
                                                    MatchType = "ClaimOrphaned",
                                                    MessageType = message.Type,
                                                    HoldingTankReason = message.Comments,
                                                    DataTrail = dataTrail
                                                });
            }
            catch (Exception e)
            {
                Logger.Error("OrphanedViewControl.UpdateRowAsOwned Auditting threw exception: " + e);
            }
        }

        /// <summary>
        /// Mirrors AuditOrphanClaim: enterprise and practice move from the user's values to null.
        /// </summary>
        private void AuditDisowning(IMessage message)
        {
	        var dataTrail = new List<ValueChange>()
	        {
			   new ValueChange(string.Empty, "enterprise_id", User.EnterpriseId, null, "Enterprise ID"),
			   new ValueChange(string.Empty, "practice_id", User.PracticeId, null, "Practice ID")
	        };
            // As in AuditOrphanClaim, an audit failure is only logged and leaves the unowned row
            // in place.
            try
            {
                Auditor.OrphanRecord(new AuditEntry
                                         {
											 QueueId = new Guid(message.QueueId),
                                             PersonId = message.PersonId,
                                             MatchType = "OrphanRecord",
                                             MessageType = message.Type,
                                             HoldingTankReason = message.Comments,
                                             DataTrail = dataTrail
                                         });
            }
            catch (Exception e)
            {
                Logger.Error("OrphanedViewControl.UpdateRowAsDisowned Auditting threw exception: " + e);
            }
        }
	}
}
