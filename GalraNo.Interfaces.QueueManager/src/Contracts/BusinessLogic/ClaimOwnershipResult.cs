/*
 * Holds an operation outcome: a status that starts as Success and an error-message list that
 * starts empty, so callers only change what went wrong.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    using System.Collections.Generic;

    public enum ClaimOwnershipResultStatus
    {
        NoSelection,
        Error,
        Success,
    }

    public class ClaimOwnershipResult
    {
        public ClaimOwnershipResultStatus Status;
        public List<string> Errors;

        public ClaimOwnershipResult()
        {
            this.Status = ClaimOwnershipResultStatus.Success;
            this.Errors = new List<string>();
        }
    }
}
