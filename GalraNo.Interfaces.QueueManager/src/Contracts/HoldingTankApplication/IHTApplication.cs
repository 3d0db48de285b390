/*
 * Declares the holding-tank application's user commands: refresh, matching of categories, person,
 * providers, location, external system and clinical items, auto-match, placer-number marking,
 * commit, revert, delete, orphaning, and batch creation and finishing. Several commands come as
 * All/Selected pairs that differ only in scope, and Preferences can be read and replaced.
 */
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;

namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    public interface IHTApplication
    {
        IPreferences Preferences { get; set; }

        void Refresh();

        //Match commands
        void MatchCategories();

        void MatchPerson();

        void MatchProvider();

        void MatchLabProvider(int index);

        void MatchLocation();

        void MatchExternalSystem();

        void AutoMatchAll();

        void AutoMatchSelected();

        void MarkAllInvalidPlacerNumbers();

        void MarkSelectedInvalidPlacerNumbers();

        /// <summary>
        /// The clinical-item matches take the index of the item to change rather than a queue ID.
        /// </summary>
        void MatchMedication(int indexToChange);

        void MatchLabOrder(int indexToChange);

        /// <summary>
        /// A lab test is located by the order number plus the lab index and the panel index.
        /// </summary>
        void MatchLabTest(string labOrderNumber, int labIndex, int panelIndexToChange);

        void MatchAllergy(int indexToChange);

        //commit
        void CommitAll();

        void CommitSelected();

        //revert
        void RevertAll();

        void RevertSelected();

        //delete
        void Delete();

        //orphan commands
        void OrphanRecords();

        /// <summary>
        /// Attempts to create new clinical summary batches.
        /// </summary>
        CreateNewBatchResult CreateNewClinicalSummary();

        /// <summary>
        /// Returns nothing, unlike CreateNewClinicalSummary, so a caller gets no result to inspect.
        /// </summary>
        void CreateNewQRDA();

        void FinishSelectedBatches();

        void RefreshBatches();
    }
}
