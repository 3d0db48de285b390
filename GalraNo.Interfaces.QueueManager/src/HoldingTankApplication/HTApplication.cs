/*
 * Handles the holding-tank screen's user actions. Each public method takes the current message or
 * batch selection, or every message in the grid, and passes it to one of the business-logic
 * objects held in the properties. It logs any match result and then reloads either the message
 * grid or the batch grid. One shared instance is exposed through Instance. Every collaborator
 * property must be assigned before the action methods run, because nothing here creates them and
 * each method calls them directly.
 */
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.HoldingTankApplication
{
    public class HTApplication : IHTApplication
    {
         /// <summary>
         /// Static lock object, so every caller of Instance locks on the same object while the
         /// shared instance is created.
         /// </summary>
         private static readonly object padlock = new object();
        private static HTApplication instance = null;

        /// <summary>
        /// The lock is taken on every read, not only the first, so two threads reading at once
        /// cannot each create an instance. No constructor is declared, so the implicit public one
        /// still lets other code build separate instances.
        /// </summary>
        public static HTApplication Instance
        {
            get
            {
                lock (padlock)
                {
                    if (instance == null)
                    {
                        instance = new HTApplication();
                    }
                    return instance;
                }
            }
        }


        /// <summary>
        /// Gives the messages currently selected in the grid. The action methods read
        /// SelectedMessages afresh on each call instead of keeping a copy.
        /// </summary>
        public IMessageSelectionMediator<IMessage> MessageSelection { get; set; }
        public IGridUI GridUI { get; set; }
        public ICoreLogger Logger { get; set; }

        public IRefreshBusinessLogic RefreshBL { get; set; }
        public IOrphanedRecordBusinessLogic OrphanBL { get; set; }
        public IMatchMedicationBL MatchMedicationBL { get; set; }
        public IMatchLabOrderBL MatchLabOrderBL { get; set; }
        public IMatchLabTestBL MatchLabTestBL { get; set; }
        public IMatchAllergyBL MatchAllergyBL { get; set; }
        public IMatchProviderBL MatchProviderBL { get; set; }
        public IMatchLocationBL MatchLocationBL { get; set; }
        public IMatchCategoriesBL MatchCategoriesBL { get; set; }
        public IMatchPersonBL MatchPersonBL { get; set; }
        public IAutoMatchBL AutoMatchBL { get; set; }
        public IDeleteBusinessLogic DeleteBL { get; set; }
        public IMarkInvalidPlacerNumberBL MarkInvalidBL { get; set; }
        public IRevertBusinessLogic RevertBL { get; set; }
        public IMatchExternalSystemBL MatchExternalSystemBL { get; set; }

        // Holding Tank application commit
        public IAppCommitBL AppCommitBL { get; set; }
        public IClinicalSummaryBL ClinicalSummaryBL { get; set; }
        public IQRDABL QRDABL { get; set; }
        public IBatchProcessingBL BatchProcessingBL { get; set; }
        /// <summary>
        /// Selection source for the batch grid, kept apart from MessageSelection.
        /// FinishSelectedBatches reads its selected batches from it.
        /// </summary>
        public IMessageSelectionMediator<IBatch> BatchSelection { get; set; }
        public IRefreshBatchGridBL RefreshBatch { get; set; }
        public IPreferences Preferences { get; set; }

        /// <summary>
        /// Hands the message grid reload to RefreshBL. Each message action calls this last so the
        /// grid shows the result of its change.
        /// </summary>
        public void Refresh()
        {
            RefreshBL.Refresh();
        }

        /// <summary>
        /// Needs exactly one selected message. With zero or several selected, it logs an error and
        /// returns without changing or refreshing anything. Otherwise it passes that message's
        /// QueueId and the medication index to the matcher and logs the result's text.
        /// </summary>
        public void MatchMedication(int indexToChange)
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            if (selectedMessages.Count != 1)
            {
                Logger.Error("HTApplication.MatchMedication called with a selection != 1");
                return;
            }

            MatchChangeResult result = MatchMedicationBL.MatchMedication(selectedMessages[0].QueueId, indexToChange);
            Logger.Info("HTApplication.MatchMedication: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// Same one-message rule as MatchMedication, but the matcher gets the QueueId wrapped in a
        /// one-element list instead of as a bare string.
        /// </summary>
        public void MatchLabOrder(int indexToChange)
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            if (selectedMessages.Count != 1)
            {
                Logger.Error("HTApplication.MatchLabOrder called with a selection != 1");
                return;
            }

            MatchChangeResult result = MatchLabOrderBL.MatchLabOrder(GetSelectedIdsFromSelection(selectedMessages), indexToChange);
            Logger.Info("HTApplication.MatchLabOrder: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// One-message rule again. The lab order number, lab index and panel index are passed
        /// through unchanged, together with the one-element id list.
        /// </summary>
        public void MatchLabTest(string labOrderNumber, int labIndex, int panelIndexToChange)
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            if (selectedMessages.Count != 1)
            {
                Logger.Error("HTApplication.MatchLabTest called with a selection != 1");
                return;
            }

            MatchChangeResult result = MatchLabTestBL.MatchLabTest(GetSelectedIdsFromSelection(selectedMessages), labOrderNumber, labIndex, panelIndexToChange);
            Logger.Info("HTApplication.MatchLabTest: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// One-message rule, passing the bare QueueId and the allergy index, as MatchMedication
        /// does.
        /// </summary>
        public void MatchAllergy(int indexToChange)
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            if (selectedMessages.Count != 1)
            {
                Logger.Error("HTApplication.MatchAllergy called with a selection != 1");
                return;
            }

            MatchChangeResult result = MatchAllergyBL.MatchAllergy(selectedMessages[0].QueueId, indexToChange);
            Logger.Info("HTApplication.MatchAllergy: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// Unlike the index-based matches, this accepts any number of selected messages and rejects
        /// only an empty selection. All selected QueueIds go to the matcher in one call.
        /// </summary>
        public void MatchProvider()
        {
            List<string> selectedIds = GetSelectedIdsFromSelection(MessageSelection.SelectedMessages);
            if (selectedIds.Count == 0)
            {
                Logger.Error("HTApplication.MatchProvider called with no selection.");
                return;
            }

            MatchChangeResult result = MatchProviderBL.MatchProvider(selectedIds);
            Logger.Info("HTApplication.MatchProvider: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// Uses the same provider matcher as MatchProvider, but only for a single selected message
        /// and one lab index.
        /// </summary>
        public void MatchLabProvider(int labIndex)
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            if (selectedMessages.Count != 1)
            {
                Logger.Error("HTApplication.MatchLabProvider called with a selection != 1");
                return;
            }

            MatchChangeResult result = MatchProviderBL.MatchLabProvider(GetSelectedIdsFromSelection(selectedMessages), labIndex);
            Logger.Info("HTApplication.MatchLabProvider: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// Any non-empty selection is matched in one call. The same rule applies to MatchCategories
        /// below.
        /// </summary>
        public void MatchLocation()
        {
            List<string> selectedIds = GetSelectedIdsFromSelection(MessageSelection.SelectedMessages);
            if (selectedIds.Count == 0)
            {
                Logger.Error("HTApplication.MatchLocation called with no selection.");
                return;
            }

            MatchChangeResult result = MatchLocationBL.MatchLocation(selectedIds);
            Logger.Info("HTApplication.MatchLocation: " + result.ToString());
            Refresh();
        }

        public void MatchCategories()
        {
            List<string> selectedIds = GetSelectedIdsFromSelection(MessageSelection.SelectedMessages);
            if (selectedIds.Count == 0)
            {
                Logger.Error("HTApplication.MatchCategories called with no selection.");
                return;
            }

            MatchChangeResult result = MatchCategoriesBL.MatchCategories(selectedIds);
            Logger.Info("HTApplication.MatchCategories: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// If the person match returns status MatchLabOrder, a lab order match follows for the same
        /// ids with index -1. That second result then replaces the person result in the log. With
        /// any other status, the person result is logged as returned.
        /// </summary>
        public void MatchPerson()
        {
            List<string> selectedIds = GetSelectedIdsFromSelection(MessageSelection.SelectedMessages);
            if (selectedIds.Count == 0)
            {
                Logger.Error("HTApplication.MatchPerson called with no selection.");
                return;
            }

            MatchChangeResult result = MatchPersonBL.MatchPerson(selectedIds);
            if (result.Status == MatchChangeStatus.MatchLabOrder)
            {
                result = MatchLabOrderBL.MatchLabOrder(selectedIds, -1);
            }
            Logger.Info("HTApplication.MatchPerson: " + result.ToString());
            Refresh();
        }

        /// <summary>
        /// Rejects an empty selection, then deletes every selected id in one call. Nothing is
        /// returned or logged on success.
        /// </summary>
        public void Delete()
        {
            List<string> selectedIds = GetSelectedIdsFromSelection(MessageSelection.SelectedMessages);
            if (selectedIds.Count == 0)
            {
                Logger.Error("HTApplication.Delete called with no selection.");
                return;
            }

            DeleteBL.Delete(selectedIds);
            Refresh();
        }

        /// <summary>
        /// Auto-matches every message in the grid, not just the selection. The returned AutoMatchID
        /// list is handed back to the grid before the refresh.
        /// </summary>
        public void AutoMatchAll()
        {
            List<IMessage> allMessages = GridUI.GetAllMessages();
            List<AutoMatchID> results = AutoMatchBL.AutoMatch(allMessages);

            GridUI.SetAutoMatches(results);
            Refresh();
        }

        /// <summary>
        /// No selection-count check here. An empty selection is passed to AutoMatch as is, and that
        /// object decides what to do with it.
        /// </summary>
        public void AutoMatchSelected()
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            List<AutoMatchID> results = AutoMatchBL.AutoMatch(selectedMessages);
            GridUI.SetAutoMatches(results);
            Refresh();
        }

        /// <summary>
        /// Covers every message in the grid. MarkSelectedInvalidPlacerNumbers below covers only the
        /// selection and does not check its size.
        /// </summary>
        public void MarkAllInvalidPlacerNumbers()
        {
            List<IMessage> allMessages = GridUI.GetAllMessages();
            MarkInvalidBL.MarkInvalidPlacerNumbers(allMessages);
            Refresh();
        }

        public void MarkSelectedInvalidPlacerNumbers()
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            MarkInvalidBL.MarkInvalidPlacerNumbers(selectedMessages);
            Refresh();
        }

        /// <summary>
        /// Reverts every message in the grid. RevertSelected below does the same for the selection
        /// only, with no size check.
        /// </summary>
        public void RevertAll()
        {
            List<IMessage> allMessages = GridUI.GetAllMessages();
            RevertBL.Revert(allMessages);
            Refresh();
        }

        public void RevertSelected()
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            RevertBL.Revert(selectedMessages);
            Refresh();
        }

        /// <summary>
        /// One-message rule. Only the selected message's QueueId goes to the external-system
        /// matcher.
        /// </summary>
        public void MatchExternalSystem()
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            if(selectedMessages.Count != 1)
            {
                Logger.Error("HTApplication.MatchExternalSystem called with a selection != 1");
                return;
            }

            MatchChangeResult result = MatchExternalSystemBL.MatchExternalSystem(selectedMessages[0].QueueId);
            Logger.Info($"HTApplication.MatchExternalSystem: {result}");
            Refresh();
        }

        /// <summary>
        /// Reads no selection here. AppCommitBL decides which messages to commit.
        /// </summary>
        public void CommitSelected()
        {
            this.AppCommitBL.CommitSelected();
            this.Refresh();
        }

        public void CommitAll()
        {
            this.AppCommitBL.CommitAll();
            this.Refresh();
        }

        /// <summary>
        /// The selection is passed to OrphanBL without a size check.
        /// </summary>
        public void OrphanRecords()
        {
            List<IMessage> selectedMessages = MessageSelection.SelectedMessages;
            OrphanBL.OrphanRecords(selectedMessages);
            Refresh();
        }

        /// <summary>
        /// Reloads the batch grid before returning the creation result, so the new batch is already
        /// visible when the caller gets it.
        /// </summary>
        public CreateNewBatchResult CreateNewClinicalSummary()
        {
            CreateNewBatchResult result = ClinicalSummaryBL.CreateNewClinicalSummary();
            RefreshBatches();
            return result;
        }

        public void CreateNewQRDA()
        {
            this.QRDABL.CreateNewQRDA();
            this.RefreshBatches();
        }

        /// <summary>
        /// Finishes the batches selected in the batch grid, passing an empty selection through
        /// unchanged, then reloads the batch grid.
        /// </summary>
        public void FinishSelectedBatches()
        {
            List<IBatch> selectedBatches = BatchSelection.SelectedMessages;
            BatchProcessingBL.FinishBatches(selectedBatches);
            RefreshBatches();
        }

        public void RefreshBatches()
        {
            RefreshBatch.RefreshBatches();
        }

        /// <summary>
        /// Copies each message's QueueId into a new list in selection order, keeping duplicates.
        /// For example, messages with ids "Q1" and "Q2" give ["Q1", "Q2"]. No messages give an
        /// empty list, which is what the no-selection checks count.
        /// </summary>
        private List<string> GetSelectedIdsFromSelection(List<IMessage> messages)
        {
            List<string> result = new List<string>();
            foreach (IMessage message in messages)
            {
                result.Add(message.QueueId);
            }
            return result;
        }
    }
}
