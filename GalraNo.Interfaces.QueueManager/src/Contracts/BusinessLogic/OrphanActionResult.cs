/*
 * Result of an orphan action; it starts as Success with an empty error list, and both are public
 * fields rather than properties.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public class OrphanActionResult
    {
        public OrphanActionResultStatus Status;
        public List<string> Errors;

        public OrphanActionResult()
        {
            Status = OrphanActionResultStatus.Success;
            Errors = new List<string>();
        }
    }
}
