using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    /// <summary>
    /// This interface is strictly to resolve demographics conflicts with associated orders. Does not resolve conflicts between encounter IDs
    /// and order numbers (for ex.="EncounterIDUtilities.EncounterIdExistsInAnotherOrder")
    /// </summary>
    public interface ILabDemographicsConflictDetector
    {
        /// <summary>
        /// Handles cases where changing the patient results in a demographics conflict
        /// </summary>
        bool DetectConflicts(Demographics demographics, List<IMessage> messageList);

        /// <summary>
        /// Single-message form of DetectConflicts.
        /// </summary>
        bool DetectConflict(Demographics demographics, IMessage message);
    }
}
