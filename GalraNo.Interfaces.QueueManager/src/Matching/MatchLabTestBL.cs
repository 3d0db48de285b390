/*
 * Matches lab-type queue messages to a chosen lab ordered test by filling in BaseMatchBL's steps.
 * MatchLabTest stores the order number and indexes in fields, then the base Match calls
 * SetInputAndReturnResult once to fetch the test. For each queue id it then runs CanMatch,
 * ChangeIREM, UpdateRepository and AuditChange in that order. The parameters live in instance
 * fields shared by these steps, so concurrent calls on one instance would overwrite each other's
 * values.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.LabResults;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchLabTestBL : BaseMatchBL, IMatchLabTestBL
    {
        private string m_LabOrderNumber;
        private int m_LabOrderIndex;
        private int m_PanelIndex;
        private LabOrderedTestWrapper m_MatchedLabTest;

        public MatchLabTestBL(ICoreLogger logger, IIntrfQueueRepository repository, IMessageUpdater updater, ILabOrderedTestInput labOrderedTestInput, IAuditor auditor, IUser user) 
            : base(logger, repository, updater, auditor, user)
        {
            if (labOrderedTestInput == null) throw new ArgumentNullException("labOrderedTestInput");
            LabOrderedTestInput = labOrderedTestInput;
            matchType = MatchType.LabOrderedTestMatch;
        }

        public ILabOrderedTestInput LabOrderedTestInput { get; set; }

		/// <summary>
		/// Matches a labtest based on lab order, panel index and result indext
		/// </summary>
        public MatchChangeResult MatchLabTest(List<string> queueId, string labOrderNumber, int labIndex, int panelIndex)
        {
            Logger.Trace("MatchLabTestBL.MatchLabTest called");
            // These fields must be set before Match runs, because SetInputAndReturnResult and
            // ChangeIREM read them during the base class flow.
            m_LabOrderNumber = labOrderNumber;
            m_LabOrderIndex = labIndex;
            m_PanelIndex = panelIndex;
            return Match(queueId);
        }

        protected override BaseMatchInputResult SetInputAndReturnResult()
        {            
            var result = LabOrderedTestInput.GetLabOrderedTestInput(m_LabOrderNumber);
            // The input is stored even when the result type is not Matched; in that case the base
            // Match returns an error before ChangeIREM could use it.
            m_MatchedLabTest = result.Input;
            return result;
        }

        protected override void ChangeIREM(IMessage message)
        {
            // A fresh editor is made for each message, and AuditChange later reads
            // IRemEditor.DataTrail, so ChangeIREM must run before auditing.
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);
            IRemEditor.ChangeLabTest(m_LabOrderIndex, m_PanelIndex, m_MatchedLabTest.NgOrderedTestId, m_MatchedLabTest.UserFriendlyTestId);

            message.ModifiedIREM = IRemEditor.IRem;
        }

        protected override bool CanMatch(IMessage message)
        {
            // Non-lab messages are reported as Skipped by the base Match rather than as errors.
            return MessageTypeHelper.IsLabType(message.Type);
        }

        protected override void UpdateRepository(IMessage message)
        {
            // Unlike the base version, this call also passes message.PersonId. A false return
            // becomes an exception, which the per-message Match turns into an Error result.
            if (!Repository.UpdateRowAsHoldingTankModified(message.QueueId, message.ModifiedIREM, message.PersonId, Convert.ToInt32(User.UserId)))
            {
                throw new Exception("Unable to Update Database Row");
            }
        }
    }
}
