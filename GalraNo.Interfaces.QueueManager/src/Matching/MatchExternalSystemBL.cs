/*
 * Lets the user choose an external system for a single lab message and writes it into the modified
 * IREM. Instead of the inherited Match, MatchExternalSystem runs its own sequence. It loads and
 * refreshes the message, takes the first lab panel from the original IREM and asks for input based
 * on that panel. Unless the input is Matched, it then changes the IREM, saves the row and audits
 * the change. The fields pass data between these steps, so the order matters: labPanel must be set
 * before the input is requested, and externalSystem before ChangeIREM.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchExternalSystemBL : BaseMatchBL, IMatchExternalSystemBL
    {
        /// <summary>
        /// labPanel is written by SetLabPanel and read by SetInputAndReturnResult; externalSystem
        /// is written there and read by ChangeIREM.
        /// </summary>
        private LabPanel labPanel;
        private ExternalSystem externalSystem;

        public MatchExternalSystemBL(ICoreLogger logger
            , IIntrfQueueRepository repository
            , IMessageUpdater updater
            , IExternalSystemInput externalSystemInput
            , IAuditor auditor
            , IUser user)
            : base(logger, repository, updater, auditor, user)
        {
            if (externalSystemInput == null)
            {
                throw new ArgumentNullException("ExternalSystemInput");
            }

            ExternalSystemInput = externalSystemInput;

            matchType = MatchType.ExternalSystemMatch;
        }

        private IExternalSystemInput ExternalSystemInput { get; set; }

        public MatchChangeResult MatchExternalSystem(string queueId)
        {
            Logger.Trace("MatchExternalSystemBL.MatchExternalSystem called");

            try
            {
                // A missing row or a refresh failure throws, and the catch below reports it.
                IMessage message = GetMessageFromDatabase(queueId);

                Updater.UpdateMessage(message);

                SetLabPanel(message);

                // Depends on labPanel, which was set just above.
                BaseMatchInputResult inputResult = SetInputAndReturnResult();

                // Any result other than Matched stops before anything is edited. An Error input
                // becomes an Error result; every other type becomes Cancelled.
                if (inputResult.Type != MatchInputType.Matched)
                {
                    Logger.Info("MatchExternalSystemBL.MatchExternalSystem InputResult was " + inputResult.ToString());

                    return ChangeResultHelper.CreateFromErrorInputResult(inputResult);
                }

                // The IREM edit comes first, so the repository update and the audit see the new
                // modified IREM.
                ChangeIREM(message);

                UpdateRepository(message);

                AuditChange(message);

                return new MatchChangeResult()
                {
                    Status = MatchChangeStatus.Success
                };
            }
            catch (Exception ex)
            {
                // Any exception, including a missing lab panel, becomes an Error result that
                // carries the full exception text.
                return new MatchChangeResult()
                {
                    Status = MatchChangeStatus.Error,
                    Error = ex.ToString()
                };
            }
        }

        private void SetLabPanel(IMessage message)
        {
            // The panel is read from the original IREM, while ChangeIREM edits the modified IREM.
            IRemReader reader = new IRemReader(message.OriginalIREM);

            // The order count is checked first, so LabOrders[0] is read only when an order exists.
            // Only the first order's first panel is ever used.
            if (reader.LabOrders.Count == 0 || reader.LabOrders[0].LabPanels.Count == 0)
            {
                throw new Exception("Unable to Match External System, no LabPanel exists for Selection");
            }

            labPanel = reader.LabOrders[0].LabPanels[0];
        }

        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            ExternalSystemInputResult result = ExternalSystemInput.GetExternalSystemInput(labPanel);

            externalSystem = result.Input;

            return result;
        }

        protected override void ChangeIREM(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            IRemEditor.ChangeExternalSystem(externalSystem);

            message.ModifiedIREM = IRemEditor.IRem;
        }
    }
}
