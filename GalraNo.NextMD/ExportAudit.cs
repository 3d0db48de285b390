using System;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>
    /// A row of the export audit (table export_audit): an item that is to be, or was, sent to the portal,
    /// with its state; the medications' initial load is one such row, naming the practices it covers.
    /// </summary>
    [Serializable]
    public class ExportAudit
    {
        /// <summary>How far an item's export has come. No source gives values: only uniqueness matters.</summary>
        public enum ExportStatus
        {
            Pending = 0,
            InProgress,
            Complete,
            Failed,
            /// <summary>Complete under the name the medication export's loader gives it.</summary>
            Completed = Complete
        }

        /// <summary>What an audit row stands for. No source gives values: only uniqueness matters.</summary>
        public enum ExportType
        {
            Process = 0,
            InitialLoad
        }

        public ExportAudit()
        {
            Id = UniqId = ItemType = string.Empty;
            NXPracticesList = new string[0];
        }

        public string Id { get; set; }

        /// <summary>The id of the item exported.</summary>
        public string UniqId { get; set; }

        /// <summary>The kind of item (MEDS, MEDS_INITIAL_LOAD, …).</summary>
        public string ItemType { get; set; }

        public ExportType ItemExportType { get; set; }

        public ExportStatus ItemExportStatus { get; set; }

        /// <summary>The practices an initial load covers.</summary>
        public string[] NXPracticesList { get; set; }
    }
}
