namespace GalraNo.Contract.EHR.ProviderApprovalQueue
{
    /// <summary>A queue item with what the current user may do with it, and why not where not.</summary>
    public class QueueDetailedItem : QueueItem
    {
        public bool CanAccept { get; set; }
        public bool CanReject { get; set; }
        public bool CanReassign { get; set; }
        public bool CanOpen { get; set; }
        public bool CanAddTask { get; set; }
        public bool IsRestricted { get; set; }
        public string AcceptNotAllowedReason { get; set; }
        public string RejectNotAllowedReason { get; set; }
        public string ReassignNotAllowedReason { get; set; }
        public string OpenNotAllowedReason { get; set; }
        public string AddTaskNotAllowedReason { get; set; }
    }
}
