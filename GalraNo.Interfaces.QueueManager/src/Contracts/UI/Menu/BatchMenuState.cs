/*
 * Holds one enabled flag for each batch menu command. All flags are false until set, and nothing
 * here decides their values.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Menu
{
    public class BatchMenuState
    {
        public bool BatchProcessingEnabled { get; set; }

        public bool NewClinicalSummaryEnabled { get; set; }

        public bool NewQRDAEnabled { get; set; }

        public bool FinishEnabled { get; set; }

        public bool RefreshEnabled { get; set; }

        public bool AutoUpdateEnabled { get; set; }

        public bool ViewRunningBatchesEnabled { get; set; }
    }
}
