namespace GalraNo.Contract.EHR.ProviderApprovalQueue
{
    /// <summary>The queue columns a user sorts and orders; the value is the digit stored in the user's settings.</summary>
    public enum SortByType
    {
        Type,
        Received,
        Patient,
        Provider,
        TaskAssigned
    }

    /// <summary>Direction of the queue's sort.</summary>
    public enum SortOrder
    {
        None,
        Ascending,
        Descending
    }

    /// <summary>How the date and time column is sorted; the value is the character stored in the user's settings.</summary>
    public enum DateTimeSortType
    {
        None = 'N',
        Ascending = 'A',
        Descending = 'D'
    }

    /// <summary>How lab results are shown in the queue; the value is the digit stored in the user's settings.</summary>
    public enum LabViewType
    {
        LabNarratives
    }

    /// <summary>The queue options of one user.</summary>
    public class GeneralOptions
    {
        public bool AutoSelect { get; set; }
        public bool KeepSignedIn { get; set; }
        public SortByType SortByType { get; set; }
        public SortOrder SortOrder { get; set; }
        public DateTimeSortType DateTimeSortType { get; set; } = DateTimeSortType.Ascending;
        /// <summary>Minutes between refreshes (0: none).</summary>
        public int RefreshTimeout { get; set; }
        public bool ShowTestDescription { get; set; } = true;
        public LabViewType LabViewType { get; set; }
        public bool DisplayPendingOrders { get; set; }
        public bool RefreshOnOpen { get; set; }
    }

    /// <summary>The queue options of a practice, stored as one integer of bit flags.</summary>
    public class SystemOptions
    {
        public const int DeleteRejectedDocumentsBitfield = 1;
        public const int DeleteRejectedImagesBitfield = 2;
        public const int DisplayRejectedDocumentsBitfield = 4;
        public const int DisplayRejectedImagesBitfield = 8;
        public const int DisplayPendingDocumentsBitfield = 16;
        public const int DisplayPendingImagesBitfield = 32;

        public bool DeleteRejectedDocuments { get; set; }
        public bool DeleteRejectedImages { get; set; }
        public bool DisplayRejectedDocuments { get; set; }
        public bool DisplayRejectedImages { get; set; }
        public bool DisplayPendingDocuments { get; set; }
        public bool DisplayPendingImages { get; set; }
    }
}
